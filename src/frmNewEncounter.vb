''' <summary>
''' Dialog that turns an entered encounter name into a table name and hands it back to the main
''' form. On OK with a non-empty name, it raises ValueUpdated with the formatted name and also
''' stores it in frmMainForm.sTABLE. An empty name closes the dialog as Cancel.
''' </summary>
Public Class frmNewEncounter

    Public Event ValueUpdated(ByVal sender As Object, ByVal e As ValueUpdatedEventArgs)

    Private Sub frmNewEncounter_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        tbxEncName.Focus()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not String.IsNullOrEmpty(tbxEncName.Text) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK

            Dim sformatName As String = tbxEncName.Text

            ' Spaces become underscores and tbl is prefixed, so "Goblin Ambush" yields
            ' "tblGoblin_Ambush".
            If sformatName.Contains(" ") Then
                sformatName = sformatName.Replace(" ", "_")
            End If

            sformatName = "tbl" & sformatName

            Dim vu As New ValueUpdatedEventArgs(sformatName)
            RaiseEvent ValueUpdated(Me, vu)
            frmMainForm.sTABLE = sformatName
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
