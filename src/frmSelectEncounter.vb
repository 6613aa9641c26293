' Lists the encounters stored in the tblEncounters table of the Access database whose path is
' frmMainForm.sDATABASE, and lets the user pick one. On load, GetEncounters opens a connection
' through DB_Open and fills the list view with one row per record: a readable name plus three date
' columns. It then closes the reader and the connection. OK or a double-click turns the selected
' name back into a table name and stores it in frmMainForm.sTABLE for the main form.
Imports System.Data.OleDb

Public Class frmSelectEncounter
    Private dbcAccessDB As New DataAccess

    Private cn As OleDbConnection
    Private cmd As OleDbCommand
    Private dr As OleDbDataReader

#Region "Form Procedures"

    Private Sub SelectEncounter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetEncounters()
    End Sub

    Private Sub lvEncounters_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvEncounters.DoubleClick
        OK_Button_Click(sender, e)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not lvEncounters.SelectedItems.Count = 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' Reverses the display mapping in GetEncounters, so "Goblin Ambush" becomes
            ' "tblGoblin_Ambush".
            frmMainForm.sTABLE = "tbl" & lvEncounters.SelectedItems(0).Text.Replace(" ", "_")
        Else : Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

#Region "Database Procedures"

    Private Sub DB_Open()
        Try
            ' If Open fails, the error is shown here and cn stays closed, so ExecuteReader in
            ' GetEncounters then fails and reports a second message.
            cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & frmMainForm.sDATABASE & ";")
            cn.Open()
        Catch ex As Exception
            Dim error_num As Integer = Err.Number
            MsgBox("[ " & error_num & " ] " & Err.Description, MsgBoxStyle.Critical, "Connection Open Error")
        End Try
    End Sub

    Private Sub DB_Close()
        Try
            cn.Close()
        Catch ex As Exception
            Dim error_num As Integer = Err.Number
            MsgBox("[ " & error_num & " ] " & Err.Description, MsgBoxStyle.Critical, "Connection Close Error")
        End Try
    End Sub

    Private Sub GetEncounters()
        Try
            DB_Open()
            cmd = New OleDbCommand("SELECT * FROM tblEncounters", cn)
            dr = cmd.ExecuteReader()

            lvEncounters.Items.Clear()

            ' Holds the index of the item just added; it matches Items only because the list was
            ' cleared first.
            Dim intCount As Integer = 0
            While dr.Read()
                ' Column ordinal 1 holds the stored table name; column 0 is not shown.
                Dim str As String = dr(1).ToString
                ' The leading "tbl" is removed and every underscore becomes a space, so
                ' "tblGoblin_Ambush" shows as "Goblin Ambush".
                If str.StartsWith("tbl") Then str = str.Substring(3)
                str = str.Replace("_", " ")
                lvEncounters.Items.Add(str)

                lvEncounters.Items(intCount).SubItems.Add(dr(2).ToString) ' created
                lvEncounters.Items(intCount).SubItems.Add(dr(3).ToString) ' accessed
                lvEncounters.Items(intCount).SubItems.Add(dr(4).ToString) ' modified

                intCount += 1
            End While
            ' These closes are reached only when the loop finishes; an exception jumps straight to
            ' the handler.
            dr.Close()
            DB_Close()
        Catch ex As Exception
            Dim error_num As Integer = Err.Number
            MsgBox("[ " & error_num & " ] " & Err.Description, MsgBoxStyle.Critical, " (Program Error)")
        End Try
    End Sub

#End Region

End Class
