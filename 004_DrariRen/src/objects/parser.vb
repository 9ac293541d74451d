' Fills objects and static settings from XML by reflection, matching each property by name to an
' element or node. ParseObjects walks the public properties of the given object, reads the element
' named after each one, converts its text by the property's type code and writes it back, with a
' few type-name special cases for id and right. parseconfig treats each nested type of the given
' object as a category and sets that type's static properties from matching parameter nodes. It
' logs and counts each property that cannot be set, and returns the count.
Imports System.Reflection
Imports System.Xml
Imports System.Xml.Linq
Imports DrariRen.exceptions
Imports DrariRen.logs
Imports DrariRen.objects

Namespace objects
Public Class parser
    Inherits LoggingBase
    ''' <summary>
    ''' parses objects from XDocument ( xml ) ( also return it ).
    ''' </summary>
    Public Function ParseObjects(data As XElement, ByRef OBJtOfILL As Object) As Object
        If data Is Nothing Then Return Nothing
        Dim props As PropertyInfo()
        Dim objType As Type = OBJtOfILL.GetType
        props = objType.GetProperties
        ' Any exception outside the DateTime branch ends the whole loop and reaches the caller.
        Try
            For Each prop In props
                Dim tc As TypeCode = Type.GetTypeCode(prop.PropertyType)
                Dim x As Object = Nothing
                Select Case tc
                    Case TypeCode.Int16, TypeCode.Int32, TypeCode.Int64
                        ' Indexing the query with (0) yields Nothing when the element is missing,
                        ' so a missing element leaves x Nothing and the property untouched.
                        Dim val As Object = (From el In data.Elements(prop.Name) Select el.Value)(0)
                        If val IsNot Nothing AndAlso Not val = "" Then
                            ' CLng rounds to even and throws on non-numeric text. For example,
                            ' "2.5" gives 2. The value then takes the property's own integer type.
                            x = CLng((From el In data.Elements(prop.Name) Select el.Value)(0))
                        End If
                        ' For a type named user in any letter case, right is read again from the
                        ' element named after the property's own type. This overrides any value
                        ' found under right.
                        If LCase(objType.Name) = "user" AndAlso prop.Name = "right" Then
                            x = CLng((From el In data.Elements(prop.PropertyType.Name) Select el.Value)(0))
                        End If
                        ' ChangeType narrows to the property's type and throws on overflow; for
                        ' example, 40000 into an Int16 property ends the whole loop.
                        If x IsNot Nothing Then x = Convert.ChangeType(x, tc)
                    Case TypeCode.UInt16, TypeCode.UInt32, TypeCode.UInt64
                        Dim val As Object = (From el In data.Elements(prop.Name) Select el.Value)(0)
                        If val IsNot Nothing AndAlso Not val = "" Then
                            x = CULng((From el In data.Elements(prop.Name) Select el.Value)(0))
                        End If
                        If LCase(objType.Name) = "user" AndAlso prop.Name = "right" Then
                            x = CULng((From el In data.Elements(prop.PropertyType.Name) Select el.Value)(0))
                        End If
                        If x IsNot Nothing Then x = Convert.ChangeType(x, tc)
                    Case TypeCode.String
                        ' Some types file their id under another element: customer_id for
                        ' customer, username for station, campaign_id for campaign. Other types
                        ' read an element named after the property.
                        If LCase(prop.Name) = "id" Then
                            Select Case LCase(objType.Name)
                                Case "customer"
                                    x = (From el In data.Elements("customer_id") Select el.Value)(0)
                                Case "station"
                                    x = (From el In data.Elements("username") Select el.Value)(0)
                                Case "campaign"
                                    x = (From el In data.Elements("campaign_id") Select el.Value)(0)
                                Case Else
                                    x = (From el In data.Elements(prop.Name) Select el.Value)(0)
                            End Select
                        Else
                            x = (From el In data.Elements(prop.Name) Select el.Value)(0)
                        End If
                    Case TypeCode.Boolean
                        ' Only 1, 0, true and false (any case) are taken; any other text leaves x
                        ' Nothing, so the property keeps its value.
                        If (From el In data.Elements(prop.Name) Select el.Value)(0) = "1" OrElse LCase((From el In data.Elements(prop.Name) Select el.Value)(0)) = "true" Then
                            x = True
                        ElseIf (From el In data.Elements(prop.Name) Select el.Value)(0) = "0" OrElse LCase((From el In data.Elements(prop.Name) Select el.Value)(0)) = "false" Then
                            x = False
                        End If
                    Case TypeCode.DateTime
                        ' Text that CDate cannot read is dropped here instead of ending the loop,
                        ' so the property keeps its value.
                        If data.Element(prop.Name) IsNot Nothing Then
                            Try
                                x = (From el In data.Elements(prop.Name) Select el.Value)(0)
                                x = CDate(x)
                            Catch ex As Exception
                                x = Nothing
                            End Try
                        End If
                    Case TypeCode.Double
                        ' Val reads only the leading number, so "12.5kg" gives 12.5 and text
                        ' without a leading number gives 0, which is then written.
                        x = Val((From el In data.Elements(prop.Name) Select el.Value)(0))
                    Case Else
                        x = Nothing
                End Select
                ' Read-only properties and values left Nothing are skipped, so the object keeps
                ' whatever those properties already held.
                If prop.CanWrite = True AndAlso x IsNot Nothing Then prop.SetValue(OBJtOfILL, x)
            Next
        Catch ex As Exception
            Throw
        End Try

        Return OBJtOfILL
    End Function
    ''' <summary>
    ''' parses object, return 0 on success, otherwise the number of undefine parameters inside xml
    ''' </summary>
    Public Function parseconfig(xml As XmlNode, ByRef paramClass As Object) As Integer
        ' 0 means every property of every category was set; each property that failed adds one.
        Dim returnv As Integer = 0
        Try
            Dim paramType As Type = paramClass.GetType
            ' Each nested type is a category whose properties are set with SetValue(Nothing, ...),
            ' so they must be static; an instance property throws and is counted.
            Dim categories As Type() = paramType.GetNestedTypes
            For Each category In categories
                BuildLog(Level.LOG_DUMP, "PARSING CATEGORY:" & category.Name)
                Dim props As PropertyInfo() = category.GetProperties
                For Each prop In props
                    BuildLog(Level.LOG_DUMP, "PARSING FIELD:" & prop.Name)
                    ' A parameter node matches when its process child equals the category name and
                    ' its name child equals the property name.
                    Dim nodes As XmlNodeList = xml.SelectNodes(".//DocumentElement/parameter[process = """ & category.Name & """ and name = """ & prop.Name & """]")
                    Try
                        ' Exactly one match is required; zero or several matches count as a
                        ' missing parameter.
                        If nodes.Count = 1 Then
                            Select Case prop.PropertyType.FullName
                                Case "System.Enum", "System.Integer", "System.Int32"
                                    ' A missing value element or text CInt cannot convert throws
                                    ' here. The failure is logged and added to the count.
                                    prop.SetValue(Nothing, CInt(nodes(0)("value").InnerText))
                                    BuildLog(Level.LOG_DUMP, category.Name & "." & prop.Name & " SET TO:" & nodes(0)("value").InnerText)
                                Case "System.String"
                                    If nodes(0)("value") IsNot Nothing Then
                                        prop.SetValue(Nothing, nodes(0)("value").InnerText)
                                        BuildLog(Level.LOG_DUMP, category.Name & "." & prop.Name & " SET TO:" & nodes(0)("value").InnerText)
                                    Else
                                        ' A parameter with no value element sets a string property
                                        ' to Nothing.
                                        prop.SetValue(Nothing, Nothing)
                                        BuildLog(Level.LOG_DUMP, category.Name & "." & prop.Name & " SET TO: Nothing")
                                    End If
                                Case "System.Double"
                                    prop.SetValue(Nothing, CDbl(nodes(0)("value").InnerText))
                                    BuildLog(Level.LOG_DUMP, category.Name & "." & prop.Name & " SET TO:" & nodes(0)("value").InnerText)
                                Case "System.Boolean"
                                    ' CBool takes True or False in any case, or numeric text,
                                    ' where any nonzero number gives True.
                                    prop.SetValue(Nothing, CBool(nodes(0)("value").InnerText))
                                    BuildLog(Level.LOG_DUMP, category.Name & "." & prop.Name & " SET TO:" & nodes(0)("value").InnerText)
                                Case Else
                                    ' Enum types are found through their base type and set from
                                    ' the integer value text.
                                    Select Case prop.PropertyType.BaseType.FullName
                                        Case "System.Enum"
                                            prop.SetValue(Nothing, CInt(nodes(0)("value").InnerText))
                                            BuildLog(Level.LOG_DUMP, category.Name & "." & prop.Name & " SET TO:" & nodes(0)("value").InnerText)
                                        Case Else
                                            ' The count is raised before these throws, and the
                                            ' catch below skips both exception types, so each
                                            ' failing property adds exactly one.
                                            returnv += 1
                                            BuildLog(Level.LOG_MAJO, "Parsing FAILED UNKNOWN TYPE FOR:" & prop.Name)
                                            Throw New UnknownTypeexception(prop)
                                    End Select
                            End Select
                        Else
                            returnv += 1
                            Throw New missingparameterexception(prop.Name, category.Name)
                        End If
                    Catch ex As Exception
                        ' Per-property failures are logged and counted, and parsing continues with
                        ' the next property.
                        If Not TypeOf ex Is missingparameterexception AndAlso Not TypeOf ex Is UnknownTypeexception Then returnv += 1
                        BuildLog(Level.LOG_DUMP, ex)
                    End Try

                Next
            Next
        Catch ex As Exception
            BuildLog(Level.LOG_DUMP, ex)
            ' A failure outside the per-property handling, for example reading the type of a
            ' Nothing paramClass, returns 999 instead of the count.
            Return 999
        End Try
        Return returnv
    End Function
End Class
End Namespace
