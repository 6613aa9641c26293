''' <summary>
''' Shows the assembly's title and version, read when the window loads, in its caption and two
''' labels; the OK button closes the window.
''' </summary>
Public Class frmAboutDMApp

    Private Sub frmAboutDMApp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        lblTitle.Text = My.Application.Info.Title
        lblVersion.Text = "Version " & My.Application.Info.Version.ToString
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub
End Class
