Public Class numbers
    ''' <summary>
    ''' Holds the text as typed, one entry per click, repeats included.
    ''' </summary>
    Public Property NumberAdded As New List(Of String)
    Private Sub btAdd_Click(sender As Object, e As EventArgs) Handles btAdd.Click
        Dim i As String = InputBox("Inserisci il nuovo numero")
        ' A cancelled or empty prompt adds nothing.
        If i IsNot Nothing AndAlso i <> String.Empty Then
            Dim NewNumber As New Label
            If Not i.StartsWith("0039") Then
                NewNumber.Text = "0039" & i
            Else
                NewNumber.Text = i
            End If
            NewNumber.Tag = "New"
            cmbNumbers.Items.Add(NewNumber)
            cmbNumbers.SelectedItem = NewNumber
            NumberAdded.Add(i)
        End If
    End Sub

End Class
