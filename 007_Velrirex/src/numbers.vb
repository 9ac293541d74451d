''' <summary>
''' Collects phone numbers typed into an input box and adds each one to cmbNumbers as a Label tagged
''' "New". The combo shows the number with a 0039 prefix, while NumberAdded keeps the text exactly
''' as typed.
''' </summary>
Public Class numbers
    Public Property NumberAdded As New List(Of String)
    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click
        Dim number As String = InputBox("Inserisci il nuovo numero")
        If number IsNot Nothing AndAlso number <> String.Empty Then
            Dim NewNumber As New Label
            ' For example, 3331234 is shown as 00393331234, and 00393331234 is shown unchanged.
            If Not number.StartsWith("0039") Then
                NewNumber.Text = "0039" & number
            Else
                NewNumber.Text = number
            End If
            NewNumber.Tag = "New"
            cmbNumbers.Items.Add(NewNumber)
            cmbNumbers.SelectedItem = NewNumber
            NumberAdded.Add(number)
        End If
    End Sub

End Class
