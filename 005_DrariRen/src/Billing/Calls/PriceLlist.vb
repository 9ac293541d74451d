' Holds rate items indexed two ways, by price list id and by provider name, and finds the best
' match for a dialled number. add fills both maps. getrate and getratecomplete read the price-list
' map, and getcost reads the provider map. Each lookup strips a leading "00" or "+". It keeps the
' items whose path begins with the number's first two digits or equals its first digit. It then
' shortens a prefix of the number one digit at a time until the prefix equals a path, which gives
' longest-prefix matching.
Imports DrariRen.exceptions

Namespace Billing.Calls
Public Class PriceLlist
    ''' <summary>
    ''' The outer key is the price list id and the inner key is the item path, so a path appears at
    ''' most once per list.
    ''' </summary>
    Public Property Pricelist As Dictionary(Of String, Dictionary(Of String, Item)) = New Dictionary(Of String, Dictionary(Of String, Item))
    Public Property ProviderList As Dictionary(Of String, Dictionary(Of String, Item)) = New Dictionary(Of String, Dictionary(Of String, Item))


    ''' <summary>
    ''' Each step has its own Try, so a failing step does not stop the others. A path already in a
    ''' list keeps its first item. In the provider map a duplicate path makes Add throw, and the
    ''' exception is swallowed, so the first item wins there too.
    ''' </summary>
    Public Sub add(item As Item)
        Try : If Not Pricelist.ContainsKey(item.idlistino) Then Pricelist.Add(item.idlistino, New Dictionary(Of String, Item))
        Catch ex As Exception : End Try
        Try : If Not ProviderList.ContainsKey(item.provider_name) Then ProviderList.Add(item.provider_name, New Dictionary(Of String, Item))
        Catch ex As Exception : End Try
        Try : If Not Pricelist.Item(item.idlistino).ContainsKey(item.path) Then Pricelist.Item(item.idlistino).Add(item.path, item)
        Catch ex As Exception : End Try
        Try : ProviderList.Item(item.provider_name).Add(item.path, item)
        Catch ex As Exception : End Try

    End Sub


    Public Function getrate(number As String, idlistino As String) As Double
        Dim num = number ''String
        ' Only one international prefix is removed, with "00" checked first. A number with neither
        ' prefix is used as given.
        If num.StartsWith("00") Then
            num = Mid(num, 3)
        ElseIf num.StartsWith("+") Then
            num = Mid(num, 2)
        End If
        If Not Pricelist.ContainsKey(idlistino) Then Throw New PricelistNotFoundException(idlistino, Mid(num, 1, 2))
        ' Only paths that share the first two digits, or are the first digit alone, are searched.
        Dim candidates = (From el In Pricelist.Item(idlistino) Where el.Key.StartsWith(Mid(num, 1, 2)) OrElse el.Key = Mid(num, 1, 1) Select el.Value).ToList
        If candidates.Count = 0 Then Throw New RateNotFoundException(idlistino, num)
        Dim longest As Integer = 0

        For Each item In candidates
            If Len(item.path) > longest Then
                longest = Len(item.path)
            End If
        Next
        Dim number_try As String = Mid(num, 1, longest)
        Dim number_length_try As Integer = Len(number_try)

        ' Example with paths "3", "39" and "3906" and number "0039021234": num becomes "39021234",
        ' longest is 4 and number_try is "3902". Neither "3902" nor "390" matches, then "39" does
        ' and its price is returned. Paths are dictionary keys, so at most one candidate matches a
        ' given prefix.
        Do
            Dim candidates2 = (From el In candidates Where el.path = Mid(number_try, 1, number_length_try) Select el).ToList
            number_length_try -= 1
            If candidates2.Count = 1 Then Return candidates2.Item(0).price
        Loop

    End Function
    Public Function getratecomplete(number As String, idlistino As String) As Item
        Dim num = number ''String
        If num.StartsWith("00") Then
            num = Mid(num, 3)
        ElseIf num.StartsWith("+") Then
            num = Mid(num, 2)
        End If
        If Not Pricelist.ContainsKey(idlistino) Then Throw New PricelistNotFoundException(idlistino, Mid(num, 1, 2))
        Dim candidates = Pricelist.Item(idlistino).Where(Function(el) el.Key.StartsWith(Mid(num, 1, 2)) OrElse el.Key = Mid(num, 1, 1)).Select(Function(el) el.Value).ToList
        If candidates.Count = 0 Then Throw New RateNotFoundException(idlistino, num)
        ' Any exception raised by the search below is reported as a RateNotFoundException for the
        ' stripped number.
        Try


            Dim longest As Integer = 0

            For Each item In candidates
                If Len(item.path) > longest Then
                    longest = Len(item.path)
                End If
            Next
            Dim number_try As String = Mid(num, 1, longest)
            Dim number_length_try As Integer = Len(number_try)

            Do
                Dim candidates2 = candidates.Where(Function(el) el.path = Mid(number_try, 1, number_length_try)).Select(Function(el) el).ToList
                number_length_try -= 1

                If candidates2.Count = 1 Then Return candidates2.Item(0)
            Loop
        Catch ex As Exception
            Throw New RateNotFoundException(idlistino, num)
        End Try


    End Function

    Public Function getcost(number As String, provider As String) As Double
        Dim num = number ''String
        ' Unlike the price-list lookups, this checks the provider before stripping the prefix. It
        ' returns the item's cost rather than its price.
        If Not ProviderList.ContainsKey(provider) Then Throw New ProviderNotFoundException(provider)
        If num.StartsWith("00") Then
            num = Mid(num, 3)
        ElseIf num.StartsWith("+") Then
            num = Mid(num, 2)
        End If
        Dim candidates = (From el In ProviderList.Item(provider) Where el.Key.StartsWith(Mid(num, 1, 2)) OrElse el.Key = Mid(num, 1, 1) Select el.Value).ToList

        If candidates.Count = 0 Then Throw New RateNotFoundException(provider, num)
        Dim longest As Integer = 0

        For Each item In candidates
            If Len(item.path) > longest Then
                longest = Len(item.path)
            End If
        Next
        Dim number_try As String = Mid(num, 1, longest)
        Dim number_length_try As Integer = Len(number_try)

        Do
            Dim candidates2 = (From el In candidates Where el.path = Mid(number_try, 1, number_length_try) Select el).ToList

            number_length_try -= 1
            If candidates2.Count = 1 Then Return candidates2.Item(0).cost
        Loop

    End Function

End Class

End Namespace
