''' <summary>
''' Dialog that asks for a new name; on OK with non-empty text it raises ValueUpdated with that text
''' before closing, while empty text closes it as Cancel without raising anything.
''' </summary>
Public Class frmNewRow

    Public Event ValueUpdated(ByVal sender As Object, ByVal e As ValueUpdatedEventArgs)

    Private Sub frmNewRow_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Runs on every activation, so typing always starts in the name box.
        tbxNewName.Focus()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not String.IsNullOrEmpty(tbxNewName.Text) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK

            Dim strNewName As String = tbxNewName.Text
            Dim e2 As New ValueUpdatedEventArgs(strNewName)
            ' Handlers run before Close, while the dialog is still open.
            RaiseEvent ValueUpdated(Me, e2)
        Else : Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
