<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_About
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Label_Name = New Label()
        Label_Version = New Label()
        Label_Description = New Label()
        Button_OK = New Button()
        SuspendLayout()
        ' 
        ' Label_Name
        ' 
        Label_Name.Font = New Font("Microsoft Sans Serif", 18F, FontStyle.Bold)
        Label_Name.Location = New Point(12, 12)
        Label_Name.Name = "Label_Name"
        Label_Name.Size = New Size(336, 36)
        Label_Name.Text = "SimpleLog"
        Label_Name.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Label_Version
        ' 
        Label_Version.Location = New Point(12, 52)
        Label_Version.Name = "Label_Version"
        Label_Version.Size = New Size(336, 20)
        Label_Version.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Label_Description
        ' 
        Label_Description.Location = New Point(12, 76)
        Label_Description.Name = "Label_Description"
        Label_Description.Size = New Size(336, 20)
        Label_Description.Text = "Logbook for 11-metre (CB) DX contacts"
        Label_Description.TextAlign = ContentAlignment.MiddleCenter
        ' 
        ' Button_OK
        ' 
        Button_OK.Location = New Point(142, 108)
        Button_OK.Name = "Button_OK"
        Button_OK.Size = New Size(75, 27)
        Button_OK.Text = "OK"
        ' 
        ' Form_About
        ' 
        AcceptButton = Button_OK
        ClientSize = New Size(360, 148)
        Controls.Add(Label_Name)
        Controls.Add(Label_Version)
        Controls.Add(Label_Description)
        Controls.Add(Button_OK)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "Form_About"
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        Text = "About SimpleLog"
        ResumeLayout(False)
    End Sub

    Friend WithEvents Label_Name As Label
    Friend WithEvents Label_Version As Label
    Friend WithEvents Label_Description As Label
    Friend WithEvents Button_OK As Button
End Class
