' Dialog that collects a name, total HP and AP and inserts them as one row into the NPC or PC
' table chosen in the type combo. OK calls AddCharacter and reads its status string back: it
' closes the dialog on success and shows the error otherwise. AddCharacter opens the shared
' connection on frmMainForm only around the insert and closes it on both the success and exception
' paths.
Option Explicit On

Imports System.Data.OleDb

Public Class frmNewCharacter

    Private Sub frmNewCharacter_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        tbxName.Focus()
    End Sub

    Private Sub frmNewCharacter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These positions must match the Select Case in AddCharacter, where index 0 maps to
        ' tblNPCs and index 1 to tblPCs.
        cmbType.Items.Insert(0, "NPC")
        cmbType.Items.Insert(1, "PC")
        cmbType.SelectedIndex = 0
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim sResult As String = AddCharacter()

        ' AddCharacter returns exactly this string on success; any other text is an error message
        ' for the user.
        If sResult = "SUCCESS!" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            frmMainForm.HistoryEcho("Character '" & tbxName.Text & "' successfuly added.")
            tbxName.Text = String.Empty
            tbxTotalHP.Text = String.Empty
            tbxAP.Text = String.Empty
            ' Removing index 1 before index 0 keeps both indexes valid, and the list ends empty,
            ' as the Load handler's inserts at 0 and 1 expect.
            cmbType.Items.RemoveAt(1)
            cmbType.Items.RemoveAt(0)
            Me.Close()
        Else
            MsgBox("Failed to add new character. =(" & vbCrLf & "Error: " & sResult, , "Add Failed!")
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    'This function adds a character to the character table
    'Returns: SUCCESS! on success, else an error message
    Private Function AddCharacter() As String
        Dim sTABLE_NAME As String = String.Empty
        Select Case cmbType.SelectedIndex
            Case 0
                'NPC
                sTABLE_NAME = "tblNPCs"
            Case 1
                'PC
                sTABLE_NAME = "tblPCs"
        End Select

        Try
            Dim iAP As Integer
            Dim iTotalHP As Integer
            Dim sName As String

            If String.IsNullOrEmpty(tbxName.Text) Then
                AddCharacter = "Name field cannot be empty"
                Exit Function
            End If

            sName = tbxName.Text

            If String.IsNullOrEmpty(tbxTotalHP.Text) Then
                iTotalHP = 0
            Else
                ' A non-numeric entry throws here and is reported through the Catch block, so no
                ' row is written.
                iTotalHP = CType(tbxTotalHP.Text, Integer)
            End If

            If String.IsNullOrEmpty(tbxAP.Text) Then
                iAP = 0
            Else
                iAP = CType(tbxAP.Text, Integer)
            End If

            Dim sQUERY As String = "INSERT INTO " & sTABLE_NAME & " (sName, iTotalHP, iAP) VALUES (@NAME, @TOTALHP, @AP)"

            Dim oCommand As New OleDbCommand(sQUERY, frmMainForm.dbcMyDBConnection)

            ' OleDb binds parameters by position, not by name, so these must be added in the same
            ' order as the placeholders in sQUERY.
            With oCommand.Parameters
                .Add(New OleDbParameter("@NAME", OleDbType.VarChar, 255)).Value = sName
                .Add(New OleDbParameter("@TOTALHP", OleDbType.Integer, 11)).Value = iTotalHP
                .Add(New OleDbParameter("@AP", OleDbType.Integer, 11)).Value = iAP
            End With

            frmMainForm.MyDBConnect()
            Dim iRetVal As Integer = oCommand.ExecuteNonQuery
            frmMainForm.MyDBDisconnect()

            ' ExecuteNonQuery returns the number of rows affected, so a one-row insert gives 1 and
            ' 0 counts as failure.
            If iRetVal = 0 Then
                AddCharacter = "Query Failed!"
                Exit Function
            Else
                AddCharacter = "SUCCESS!"
                Exit Function
            End If
        Catch ex As Exception
            Dim iErrNum As Integer = Err.Number
            AddCharacter = "[ " & iErrNum & " ] " & Err.Description & vbCrLf & "Type: " & ex.GetType.ToString
            ' The connection is closed here too, because an exception thrown after MyDBConnect
            ' skips the disconnect in the Try block.
            frmMainForm.MyDBDisconnect()
        End Try
    End Function

End Class
