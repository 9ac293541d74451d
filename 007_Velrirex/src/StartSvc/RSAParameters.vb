Imports System

Namespace StartSvc

    ''' <summary>
    ''' This is a data contract copy of the RSA parameters. Name and Namespace must match the
    ''' service's contract, or the members will not bind.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RSAParameters", [Namespace]:="http://schemas.datacontract.org/2004/07/RSA"),  _
     System.SerializableAttribute()>  _
    Public Class RSAParameters
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Members of a newer contract that this class lacks are kept here during a round trip. The
        ''' field is excluded from binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary data written without this field still deserialize. The field
        ''' is then left as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DField As Byte()
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DPField As Byte()
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DQField As Byte()
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EField As Byte()
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IQField As Byte()
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NField As Byte()
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PField As Byte()
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private QField As Byte()
        
        ''' <summary>
        ''' The data contract serializer fills this on read with elements it cannot map to a member,
        ''' and writes them back on write. Unlike the byte-array properties, assigning it raises no
        ''' PropertyChanged, and because its backing field is NonSerialized, binary serialization
        ''' drops it.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Name or Order given, the data contract serializer uses the property name as the
        ''' element name and orders members alphabetically, so renaming a property changes the wire
        ''' format. On read it assigns values through this setter.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property D() As Byte()
            Get
                ' The stored array itself is returned, not a copy, so a caller that writes into it
                ' changes this object without any notification.
                Return Me.DField
            End Get
            Set
                ' ReferenceEquals compares array identity, not contents. A new array with the same
                ' bytes still raises PropertyChanged, and changing bytes in place raises nothing.
                If (Object.ReferenceEquals(Me.DField, value) <> true) Then
                    Me.DField = value
                    ' The name passed must match the property name exactly, or listeners bound to
                    ' D will not see the change.
                    Me.RaisePropertyChanged("D")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DP() As Byte()
            Get
                Return Me.DPField
            End Get
            Set
                ' For example, if DPField holds array a, assigning a again is skipped, while
                ' assigning a.Clone() replaces the field and raises the event even though the
                ' bytes match.
                If (Object.ReferenceEquals(Me.DPField, value) <> true) Then
                    Me.DPField = value
                    Me.RaisePropertyChanged("DP")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DQ() As Byte()
            Get
                Return Me.DQField
            End Get
            Set
                ' Nothing to Nothing compares equal and is skipped. Replacing an array with
                ' Nothing, or Nothing with an array, raises the event.
                If (Object.ReferenceEquals(Me.DQField, value) <> true) Then
                    Me.DQField = value
                    Me.RaisePropertyChanged("DQ")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property E() As Byte()
            Get
                Return Me.EField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EField, value) <> true) Then
                    ' The field is updated before the event fires, so a handler that reads E sees
                    ' the new array.
                    Me.EField = value
                    Me.RaisePropertyChanged("E")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IQ() As Byte()
            Get
                Return Me.IQField
            End Get
            Set
                ' Only the reference is stored, so the caller keeps the array and can still modify
                ' it.
                If (Object.ReferenceEquals(Me.IQField, value) <> true) Then
                    Me.IQField = value
                    Me.RaisePropertyChanged("IQ")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property N() As Byte()
            Get
                Return Me.NField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NField, value) <> true) Then
                    Me.NField = value
                    ' The event carries the property name, not the name of its backing field.
                    Me.RaisePropertyChanged("N")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property P() As Byte()
            Get
                Return Me.PField
            End Get
            Set
                ' Nothing is checked here, so an empty array or an array of any length is
                ' accepted.
                If (Object.ReferenceEquals(Me.PField, value) <> true) Then
                    Me.PField = value
                    Me.RaisePropertyChanged("P")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Q() As Byte()
            Get
                Return Me.QField
            End Get
            Set
                ' Q uses the same identity check and event pattern as the other seven byte-array
                ' setters.
                If (Object.ReferenceEquals(Me.QField, value) <> true) Then
                    Me.QField = value
                    Me.RaisePropertyChanged("Q")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers run synchronously on the thread that assigns the property, in the order they
        ''' were attached, before the setter returns.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so no null check is needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' A new event-args object is built for each change, with this instance as the sender.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
