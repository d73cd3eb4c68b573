''' <summary>
''' Names the program and its version: a splash at start and the About window.
''' </summary>
Public Class Form_About

    Private Sub Form_About_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Label_Version.Text = "Version " & My.Application.Info.Version.ToString()
    End Sub

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Me.Close()
    End Sub

End Class
