Imports System.Reflection

Public Class info

    Private Sub info_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label1.Text = "Velrirex Agent Desktop" & vbNewLine & "Version " & Assembly.GetExecutingAssembly().GetName().Version.ToString()
    End Sub
End Class
