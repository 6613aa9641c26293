Imports System.Data.OleDb

Public Class frmSQLCommandWindow

    ''' <summary>
    ''' Runs the typed SQL against the main form's database. A query's rows fill the grid; other
    ''' statements run and leave the grid empty.
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        Dim dtResults As New System.Data.DataTable
        Try
            Dim dbaQuery As New OleDbDataAdapter(tbxSQL.Text, frmMainForm.dbcMyDBConnection)
            frmMainForm.MyDBConnect()
            dbaQuery.Fill(dtResults)
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Critical, "SQL Error")
        End Try
        frmMainForm.MyDBDisconnect()
        dgvResults.DataSource = dtResults
    End Sub
End Class
