' Models imported lists of contacts. lists keeps the full list objects, and collectionShort
' exposes them typed as list_short. list adds suspension, ownership, trash and priority on top of
' list_short, which holds the file, import and template data and formats the expiry date.
Option Strict On
Imports System.Collections.ObjectModel
Imports DrariRen.Ami
Imports System.ComponentModel

Namespace objects
Public Class lists
    Public Property collection As New List(Of list)
    ''' <summary>
    ''' Each read builds a new ObservableCollection, so adding to or removing from it never changes
    ''' collection. The items are the same objects, only typed as list_short.
    ''' </summary>
    Public ReadOnly Property collectionShort() As ObservableCollection(Of list_short)
        Get
            Dim _list As New ObservableCollection(Of list_short)
            For Each l In Me.collection
                _list.Add(CType(l, list_short))
            Next
            Return _list
        End Get
    End Property

End Class

Public Class list
    Inherits list_short

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets the same fields as the base constructor a second time, then sets trash. _template_id
    ''' must be an integer string, since CInt fails on text such as abc.
    ''' </summary>
    Public Sub New(ByVal _id As String, ByVal _filename As String, ByVal _imported As Date, ByVal _template_id As String, ByVal _trash As Boolean, ByVal _templatename As String)
        MyBase.New(_id, _filename, _imported, _template_id, _templatename)
        With Me
            .id = _id
            .filename = _filename
            .imported = _imported
            .template_id = CInt(_template_id)
            .trash = _trash
            .template_name = _templatename
        End With
    End Sub

    Public Property suspended As Boolean
    Public Property customer_id As String
    Public Property user_id As Integer
    Public Property trash As Boolean
    Public Property priority As Integer

End Class

Public MustInherit Class list_short

#Region "attributes"

    Public Property id As String
    Public Property outboundnumber As String
    Public Property enabled As Boolean
    Public Property filename As String
    Public Property imported As Date
    Public Property template_id As Integer
    Public Property template_name As String
    Public Property itemsimported As Integer
    Public Property expire As Date
    Public ReadOnly Property strexpire As String
        Get
            ' A year before 2000, which includes the default Date of year 1, gives Nothing instead
            ' of a dd/MM/yyyy string.
            If Me.expire.Year < 2000 Then
                Return Nothing
            Else
                Return Me.expire.ToString("dd/MM/yyyy")
            End If
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(_id As String, _filename As String, _imported As Date, _template_id As String, _template_name As String)
        With Me
            .id = _id
            .filename = _filename
            .imported = _imported
            .template_id = CType(_template_id, Integer)
            .template_name = _template_name
        End With
    End Sub

#End Region

End Class


End Namespace
