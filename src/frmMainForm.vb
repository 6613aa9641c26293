' Tracks hit points, status and initiative for the encounter shown in the grid tblContent, keeping
' each encounter as its own table in an Access database reached through Jet OLE DB, with one row
' per encounter in an index table. Load reads the command-line switches, picks the database path,
' builds the shared connection and sets the grid's column types; opening or creating an encounter
' then goes through LoadTable, which binds a DataTable filled by GetTable and enables the HP and
' initiative controls. Edits from grid events or the damage and heal buttons run through
' CalculateHPCurr and are written back by MyDBUpdate through the shared adapter, which also stamps
' the encounter's index row. Turns are a True flag in colTurn that InitStart, InitNext and InitEnd
' move over rows sorted by initiative, and Export and Import write and read the grid and history
' as XML.
Imports System.Data.OleDb
Imports System.Console
Imports System.Xml
Public Class frmMainForm
    ''' <summary>
    ''' Set by InitStart and InitResume and cleared by InitEnd. It decides whether Init Start asks
    ''' before resetting, and whether Init End does anything at all.
    ''' </summary>
    Private bInitStarted As Boolean = False
    ''' <summary>
    ''' Given its colors in Load. SetTableStatus applies it, or dcsDead, to a whole row only when
    ''' bCOLORS is True.
    ''' </summary>
    Private dcsBloodied As New DataGridViewCellStyle
    Private dcsDead As New DataGridViewCellStyle
    ''' <summary>
    ''' Read only by SetTableStatus, to decide whether a status change also restyles the row.
    ''' </summary>
    Private bCOLORS As Boolean = False
    ''' <summary>
    ''' Set by -d or --debug. It shows the debug controls, fixes the database path in Load, and
    ''' makes backup exports add a line to the history.
    ''' </summary>
    Private bDEBUG As Boolean = False
    ''' <summary>
    ''' When True, Load imports an XML file before the database is set up.
    ''' </summary>
    Private bIMPORT As Boolean = False
    Private bDEV As Boolean = False
    ''' <summary>
    ''' InitStart exports the grid here before each sort. The path is relative, so it resolves
    ''' against the process's current directory.
    ''' </summary>
    Private sBACKUP As String = "~dnd4edm.tmp"
    Private sDBName As String = "DnD4e_DM.mdb"
    Private sAppPath As String = Application.StartupPath
    ''' <summary>
    ''' Load fills this only when it is still empty. MyDBSetupConnection reads it once, so it must
    ''' hold the final path before that call.
    ''' </summary>
    Public sDATABASE As String = String.Empty
    ''' <summary>
    ''' Name of the encounter table that is open. GetTable, MyDBNewRow, CreateNewTable and both
    ''' index-stamp methods all use it, so every read and write goes to whichever table it names at
    ''' the time of the call.
    ''' </summary>
    Public sTABLE As String = String.Empty
    ''' <summary>
    ''' The index table. Each encounter has a row here, matched on TableName, that holds its
    ''' created, last accessed and last modified times.
    ''' </summary>
    Private sROOT_TABLE As String = "tblEncounters"
    ''' <summary>
    ''' A single connection shared by every database method. Each method opens it for one operation
    ''' and then closes it, so it stays closed between calls.
    ''' </summary>
    Public dbcMyDBConnection As OleDb.OleDbConnection
    Private cmdMyDBSQLcmd As OleDbCommand
    Private dbrMyDBReader As OleDbDataReader
    ''' <summary>
    ''' Nothing until the first GetTable. Each LoadTable then replaces it with an adapter bound to
    ''' the current sTABLE, and MyDBUpdate writes through it.
    ''' </summary>
    Private dbaMyDBAdapter As OleDbDataAdapter

    Private WithEvents cfNewRow As frmNewRow
    Private WithEvents cfNewEnc As frmNewEncounter
    ''' <summary>
    ''' Holds the value last raised by either dialog's ValueUpdated event. It is read right after
    ''' ShowDialog returns OK, so it belongs to whichever dialog was shown last.
    ''' </summary>
    Private sTempString As String = String.Empty

    ''' <summary>
    ''' Attached to each new frmNewEncounter in NewToolStripMenuItem_Click, before the dialog is
    ''' shown.
    ''' </summary>
    Sub NewEncValue(ByVal sender As Object, ByVal e As ValueUpdatedEventArgs)
        sTempString = e.NewValue
    End Sub

    ''' <summary>
    ''' Attached to each new frmNewRow in btnAddRow_Click. It shares sTempString with NewEncValue.
    ''' </summary>
    Sub NewRowValue(ByVal sender As Object, ByVal e As ValueUpdatedEventArgs)
        sTempString = e.NewValue
    End Sub

    ''' <summary>
    ''' The order of steps matters here. Arguments are read first because -d changes the database
    ''' path. The path must be final before MyDBSetupConnection builds the connection string. The HP
    ''' box and Init Start stay unusable until LoadTable enables them.
    ''' </summary>
    Private Sub frmMainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HowTo("How to Use this software:")
        HowTo("Setup:")
        HowTo("1. Enter the character/monster names.")
        HowTo("2. Enter the total HP for each character/monster")
        HowTo("Usage:")
        HowTo("All Damage/Healing values should be entered in 'HP Change' Box")
        HowTo("Damage: Enter the damage taken as a positive number.")
        HowTo("Healing: Enter the healing received as a negative number.")
        HowTo("WARNING: Importing data will completely erase all current values!")
        HowTo("WARNING: Exporting to an existing file will overwrite it!")
        HistoryEcho("History:")

        ' Any XML files named on the command line are imported at this point, before SetupDGV sets
        ' the grid's column value types.
        GetArguments()
        If bIMPORT Then Import("C:\Documents and Settings\Fenrinor\My Documents\Visual Studio 2005\Projects\DnD 4.0 App\DnD4 DM App\bin\Release\DM Export.xml")

        If bDEBUG Then
            btnSelected.Visible = True
            SepToolStripMenuItem.Visible = True
            DebugToolStripMenuItem.Enabled = True
            DebugToolStripMenuItem.Visible = True
            ' With this path already set, the empty-path branch below is skipped, and so is its
            ' file-existence check.
            sDATABASE = "C:\Documents and Settings\Fenrinor\My Documents\Visual Studio 2005\Projects\DnD 4.0 App\DnD4 DM App\DnD4e_DM.mdb"
        End If

        ' A path is chosen only when nothing set one earlier. Outside dev mode it is the database
        ' file name inside the startup folder.
        If String.IsNullOrEmpty(sDATABASE) Then
            If bDEV Then
                sDATABASE = "C:\Documents and Settings\Fenrinor\My Documents\Visual Studio 2005\Projects\DnD 4.0 App\DnD4 DM App\" & sDBName
            Else
                sDATABASE = sAppPath & "\" & sDBName
            End If

            If Not IO.File.Exists(sDATABASE) Then
                MsgBox("Could not fine the database file. Please make sure it is in the application folder" & vbCrLf & "The application will now exit.", MsgBoxStyle.Critical, "Database Load Fail")
                Application.Exit()
            End If
        End If

        ' The connection is built only here. Changing sDATABASE after this has no effect on it.
        MyDBSetupConnection()
        SetupDGV()

        dcsBloodied.BackColor = Drawing.Color.Yellow
        dcsBloodied.ForeColor = SystemColors.WindowText
        dcsDead.BackColor = Drawing.Color.Black
        dcsDead.ForeColor = Drawing.Color.White

        ' LoadTable clears both of these restrictions once an encounter is bound.
        tbxMiscHPChange.ReadOnly = True
        ttpToolTips.SetToolTip(tbxMiscHPChange, "Create or open an encounter first")

        btnInitStart.Enabled = False
        ttpToolTips.SetToolTip(btnInitStart, "Create or open an encounter first")

        DisableNonWorkingButtons()
    End Sub

    ''' <summary>
    ''' Gives the typed columns a value type, so cell edits are parsed into numbers. The getters
    ''' later turn these with CInt and CDec.
    ''' </summary>
    Private Sub SetupDGV()
        tblContent.Columns("colID").ValueType = GetType(System.Int64)
        tblContent.Columns("colName").ValueType = GetType(System.String)
        tblContent.Columns("colHPCurr").ValueType = GetType(System.Int32)
        tblContent.Columns("colHPTot").ValueType = GetType(System.Int32)
        tblContent.Columns("colHPChange").ValueType = GetType(System.Int32)
        tblContent.Columns("colEffects").ValueType = GetType(System.String)
        tblContent.Columns("colInit").ValueType = GetType(System.Decimal)
    End Sub

    Private Sub HowTo(ByVal value As String)
        ' Appends one line to the fixed help text.
        tbxHowTo.Text &= value & vbCrLf
    End Sub

    ''' <summary>
    ''' GetCommandLineArgs includes the executable as its first element, so the length check passes
    ''' only when there is at least one real argument. My.Application.CommandLineArgs leaves the
    ''' executable out. Every argument is checked against all three tests. Each .xml file is
    ''' imported in turn, and each import clears the grid, so the last file named decides what is
    ''' shown.
    ''' </summary>
    Private Sub GetArguments()
        Dim sArray As String() = Environment.GetCommandLineArgs
        If sArray.Length > 1 Then
            For Each sData As String In My.Application.CommandLineArgs
                If sData = "-d" Or sData = "--debug" Then bDEBUG = True
                If sData = "-c" Or sData = "--nocolor" Then bCOLORS = False
                ' EndsWith here is case-sensitive, so a name ending in ".XML" is not imported.
                If sData.EndsWith(".xml") Then Import(sData)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Menu items get a tooltip saying why they are off. The undo and redo buttons are only
    ''' disabled.
    ''' </summary>
    Private Sub DisableNonWorkingButtons()
        Dim sUnusedDesc As String = "This feature is currently disabled due to nonfunctionality"
        Dim sFutureFeatureDesc As String = "Coming Soon"

        UndoToolStripMenuItem.Enabled = False
        UndoToolStripMenuItem.ToolTipText = sUnusedDesc
        RedoToolStripMenuItem.Enabled = False
        RedoToolStripMenuItem.ToolTipText = sUnusedDesc
        btnUndo.Enabled = False
        btnRedo.Enabled = False
        ImportToolStripMenuItem.Enabled = False
        ImportToolStripMenuItem.ToolTipText = sUnusedDesc
        ExportToolStripMenuItem.Enabled = False
        ExportToolStripMenuItem.ToolTipText = sUnusedDesc
        NewCharacterToolStripMenuItem.Enabled = False
        NewCharacterToolStripMenuItem.ToolTipText = sFutureFeatureDesc
        InsertCharacterToolStripMenuItem.Enabled = False
        InsertCharacterToolStripMenuItem.ToolTipText = sFutureFeatureDesc
        EditCharactersToolStripMenuItem.Enabled = False
        EditCharactersToolStripMenuItem.ToolTipText = sFutureFeatureDesc
    End Sub

    ''' <summary>
    ''' Applies one HP change to a row. A positive change is damage and a negative one is healing,
    ''' and a change of 0 means the row's HP Change cell is used instead. Healing is capped at the
    ''' total. Status moves between empty, Bloodied! and Dead!!! by comparing the new current HP
    ''' with half the total. Each change is echoed to the history, and the row is then saved.
    ''' Example: total 30 and current 20 with damage 8 gives 12; 12 is at or below 15, so the row
    ''' becomes Bloodied!.
    ''' </summary>
    Private Sub CalculateHPCurr(ByVal iRow As Integer, ByVal chgVal As Integer, ByVal undo As Boolean, ByVal redo As Boolean)
        Try
            ' A row without a total is left unchanged. No history line is written and nothing is
            ' saved.
            If tblContent.Item("colHPTot", iRow).Value Is Nothing Then Exit Sub
            Dim iChangeVal As Integer, iBloodied As Integer, iCurrVal As Integer
            Dim dcHPTot As Decimal = GetTableHPTot(iRow)
            ' A name is required because every history line, and the undo entry, is built from it.
            If tblContent.Item("colName", iRow).FormattedValue = "" Then
                MsgBox("Have you entered a name?", MsgBoxStyle.Critical, "ERROR")
                Exit Sub
            End If
            Dim sName As String = GetTableName(iRow)

            ' Rounds down. A total of 31 gives 15.5 and then 15, so the row is bloodied at 15 HP
            ' or less.
            iBloodied = Math.Floor(dcHPTot / 2)
            iCurrVal = GetTableHPCurr(iRow)
            ' The caller's value wins over the cell. The buttons pass their own amount, and
            ' CellEndEdit passes 0 so the cell's value is used.
            If chgVal <> 0 Then
                iChangeVal = chgVal
            Else
                iChangeVal = GetTableHPChange(iRow)
            End If

            UndoPush("SetHPCurr", sName, iChangeVal)

            ' Damage is not stopped at zero: 5 HP minus 8 damage leaves -3.
            iCurrVal = iCurrVal - iChangeVal

            ' Healing past the total is cut back, and the logged amount shrinks to match. Example:
            ' total 30, current 12, healing -25. That gives 37, which is 7 over, so the change
            ' becomes -18, the current becomes 30, and the log reads "healed 18 HP."
            If iChangeVal < 0 Then
                If iCurrVal > dcHPTot Then
                    Dim iHPDiff As Integer = (iCurrVal - dcHPTot)
                    iChangeVal = iChangeVal + iHPDiff
                    iCurrVal = dcHPTot
                End If
                HistoryEcho(sName & " healed " & (0 - iChangeVal) & " HP.")
            ElseIf iChangeVal > 0 Then
                HistoryEcho(sName & " took " & iChangeVal.ToString & " damage.")
            End If

            ' The checks run in a fixed order: clear Dead!!!, clear Bloodied!, set Bloodied!, then
            ' set Dead!!!. So a dead row healed to between 1 and half its total first loses
            ' Dead!!! and then becomes Bloodied!. A row at 0 or below ends as Dead!!!, because
            ' that check runs last.
            If Not IsDBNull(tblContent.Item("colStatus", iRow).Value) Then
                If iCurrVal > 0 And GetTableStatus(iRow) = "Dead!!!" Then
                    SetTableStatus(iRow, String.Empty)
                End If
                If iCurrVal > iBloodied And GetTableStatus(iRow) = "Bloodied!" Then
                    SetTableStatus(iRow, String.Empty)
                    HistoryEcho(sName & " is no longer bloodied.")
                End If

                If iCurrVal <= iBloodied And GetTableStatus(iRow) <> "Bloodied!" Then
                    SetTableStatus(iRow, "Bloodied!")
                    HistoryEcho(sName & " is now bloodied!")
                End If

                ' A dead row's initiative is set to 0. InitNext passes over rows with 0, so the
                ' dead row drops out of the turn order.
                If iCurrVal <= 0 Then
                    SetTableStatus(iRow, "Dead!!!")
                    InitSet(0.00, iRow)
                    HistoryEcho(sName & " is dead!!!")
                End If
            Else
                ' A status that is still DBNull, as on a new row, has nothing to clear, so only
                ' the downward changes are checked.
                If iCurrVal <= iBloodied Then
                    SetTableStatus(iRow, "Bloodied!")
                    HistoryEcho(sName & " is now bloodied!")
                End If
                If iCurrVal <= 0 Then
                    SetTableStatus(iRow, "Dead!!!")
                    InitSet(0.00, iRow)
                    HistoryEcho(sName & " is dead!!!")
                End If
            End If

            ' The new value is written to the cell first, then child controls validate, the grid
            ' is redrawn and the bound table is saved.
            SetTableHPCurr(iRow, iCurrVal)
            ValidateChildren()
            tblContent.Update()
            MyDBUpdate()
        Catch ex As Exception
            Dim sMsg As String = "Something didn't go right (you should never see this BTW)"
            sMsg &= vbCrLf
            sMsg &= "Exception Caught: " & ex.ToString
            MsgBox(sMsg, MsgBoxStyle.Critical, "Exception Caught")
        End Try
    End Sub

    ''' <summary>
    ''' Editing the total resets current HP to that total, which restores full health. Editing HP
    ''' Change applies it through CalculateHPCurr. A cleared numeric cell is set back to 0 rather
    ''' than left as DBNull.
    ''' </summary>
    Private Sub tblContent_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tblContent.CellEndEdit
        Dim iRow As Integer = e.RowIndex
        Dim iCol As Integer = e.ColumnIndex
        Dim sCol As String = tblContent.Columns(iCol).Name

        Select Case (sCol)
            Case "colHPTot"
                If tblContent.Item(sCol, iRow).Value.Equals(DBNull.Value) Then
                    tblContent.Item(sCol, iRow).Value = 0
                Else
                    ' The value is copied as text, and the column's Int32 value type converts it
                    ' back.
                    tblContent.Item("colHPCurr", iRow).Value = tblContent.Item(sCol, iRow).Value.ToString
                End If
            Case "colHPChange"
                If tblContent.Item(sCol, iRow).Value.Equals(DBNull.Value) Then
                    tblContent.Item(sCol, iRow).Value = 0
                Else
                    CalculateHPCurr(iRow, 0, False, False)
                End If
            Case "colInit"
                If tblContent.Item(sCol, iRow).Value.Equals(DBNull.Value) Then
                    tblContent.Item(sCol, iRow).Value = 0D
                End If
        End Select
    End Sub

    ' Mono's grid raises RowLeave but never RowValidated.
    Private Sub tblContent_RowValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles tblContent.RowValidated, tblContent.RowLeave
        ' Saves whenever a row is left or validated, so edits reach the database without a
        ' separate save command.
        MyDBUpdate()
    End Sub

    Private Sub tblContent_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles tblContent.DefaultValuesNeeded
        Dim iRow As Integer = e.Row.Index
        ' New rows start at 0 initiative, so InitSort and InitNext always compare numbers.
        tblContent.Item("colInit", iRow).Value = 0D
    End Sub

    Private Sub frmMainForm_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Only runs when the grid has rows. The edit is committed before MyDBUpdate, so a cell
        ' typed into just before closing is saved.
        If tblContent.Rows.Count > 0 Then
            ' Mono's form does not validate the grid on close, so a cell still in edit is committed here.
            tblContent.EndEdit()
            MyDBUpdate()
        End If
    End Sub

    Function GetTableName(ByVal iRow As Integer) As String
        ' Relies on late conversion of the cell value to String.
        GetTableName = tblContent.Item("colName", iRow).Value
    End Function

    Function GetTableStatus(ByVal iRow As Integer) As String
        ' A DBNull status reads as an empty string. Any error is shown and also gives an empty
        ' string, so callers compare strings without null checks.
        Try
            If Not IsDBNull(tblContent.Item("colStatus", iRow).Value) Then
                GetTableStatus = tblContent.Item("colStatus", iRow).Value
            Else
                GetTableStatus = String.Empty
            End If
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Critical, "Get Status Error")
            GetTableStatus = String.Empty
        End Try
    End Function

    Function GetTableHPCurr(ByVal iRow As Integer) As Integer
        ' CInt rounds halves to even and throws on values it cannot convert. The callers catch
        ' this in their own Try blocks.
        GetTableHPCurr = CInt(tblContent.Item("colHPCurr", iRow).Value)
    End Function

    Function GetTableHPTot(ByVal iRow As Integer) As Integer
        GetTableHPTot = CInt(tblContent.Item("colHPTot", iRow).Value)
    End Function

    Function GetTableHPChange(ByVal iRow As Integer) As Integer
        GetTableHPChange = CInt(tblContent.Item("colHPChange", iRow).Value)
    End Function

    Function GetTableInit(ByVal iRow As Integer) As Decimal
        GetTableInit = CDec(tblContent.Item("colInit", iRow).Value)
    End Function

    ''' <summary>
    ''' Scans the grid from the top and returns the index of the first row whose name matches. A
    ''' name that is in no row gives 0, the same as the first row.
    ''' </summary>
    Function GetTableRow(ByVal sName As String) As Integer
        Dim iCounter As Integer
        For Each row As DataGridViewRow In tblContent.Rows
            If row.Cells("colName").Value = sName Then
                GetTableRow = iCounter
                Exit For
            End If
            iCounter += 1
        Next
    End Function

    Private Sub SetTableName(ByVal iRow As Integer, ByVal oValue As Object)
        tblContent.Item("colName", iRow).Value = oValue
    End Sub

    ''' <summary>
    ''' Stores the status. When colors are on, it also swaps the row's style. Only the three
    ''' statuses used by CalculateHPCurr change the style.
    ''' </summary>
    Private Sub SetTableStatus(ByVal iRow As Integer, ByVal oValue As Object)
        tblContent.Item("colStatus", iRow).Value = oValue
        If bCOLORS Then
            ' Setting the row style to Nothing gives the row back the grid's default look.
            If oValue = String.Empty Then tblContent.Rows(iRow).DefaultCellStyle = Nothing
            If oValue = "Bloodied!" Then tblContent.Rows(iRow).DefaultCellStyle = dcsBloodied
            If oValue = "Dead!!!" Then tblContent.Rows(iRow).DefaultCellStyle = dcsDead
        End If
    End Sub

    Private Sub SetTableHPCurr(ByVal iRow As Integer, ByVal oValue As Object)
        tblContent.Item("colHPCurr", iRow).Value = oValue
    End Sub
    Private Sub SetTableHPTot(ByVal iRow As Integer, ByVal oValue As Object)
        tblContent.Item("colHPTot", iRow).Value = oValue
    End Sub
    Private Sub SetTableHPChange(ByVal iRow As Integer, ByVal oValue As Object)
        tblContent.Item("colHPChange", iRow).Value = oValue
    End Sub

    Private Sub SetTableEffects(ByVal iRow As Integer, ByVal oValue As Object)
        tblContent.Item("colEffects", iRow).Value = oValue
    End Sub
    Private Sub SetTableInit(ByVal iRow As Integer, ByVal oValue As Object)
        ' Routes through InitSet, so an imported initiative takes the same path as the one set on
        ' death.
        InitSet(oValue, iRow)
    End Sub

    ''' <summary>
    ''' Creates the encounter table and then adds its index row. It returns False if either step
    ''' fails. A failed table creation stops before the index insert, but a failed index insert
    ''' leaves the new table in place.
    ''' </summary>
    Private Function CreateNewTable() As Boolean
        Dim sNewTableCmd As String = String.Empty
        Dim sNewRootCmd As String = String.Empty
        CreateNewTable = True

        Try
            ' The column names match the grid's column names, so the bound DataTable lines up with
            ' the grid. The ID primary key is what the adapter's UPDATE and DELETE commands match
            ' on. colInit defaults to 0, so rows inserted with only a name still have a number to
            ' sort on.
            sNewTableCmd = "CREATE TABLE " & QuoteTableName(sTABLE) & " (ID autoincrement, colName TEXT(255), colTurn YESNO, colStatus TEXT(255), colHPCurr INT, colHPTot INT, colHPChange INT, colEffects TEXT(255), colInit DECIMAL(18, 2) DEFAULT 0,  CONSTRAINT id_pk PRIMARY KEY(ID));"
            ' ActionQuery shows its own error and returns Nothing rather than throwing, so the
            ' Catch below only sees errors such as a refused table name. A table that was not
            ' made is neither loaded nor recorded in the encounter index.
            If ActionQuery(sNewTableCmd) Is Nothing Then Return False
            ' Binds the new table at once. NewToolStripMenuItem_Click calls LoadTable again after
            ' a successful return.
            LoadTable()
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Critical, "INSERT Error")
            MsgBox("Query: " & sNewTableCmd)
            Return False
        End Try

        Try
            ' The three timestamps are Now converted to text in the current culture. The table
            ' name is bound to the single ? marker.
            sNewRootCmd = "INSERT INTO " & sROOT_TABLE & " (TableName, DateCreated, LastAccessed, LastModified) VALUES (?, '" & Now() & "', '" & Now() & "', '" & Now() & "')"
            Dim dbcRootCmd As New OleDbCommand(sNewRootCmd, dbcMyDBConnection)
            dbcRootCmd.Parameters.AddWithValue("@TableName", If(sTABLE, String.Empty))
            MyDBConnect()
            dbcRootCmd.ExecuteNonQuery()
            MyDBDisconnect()
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Critical, "INSERT Error")
            MsgBox("Query: " & sNewRootCmd)
            CreateNewTable = False
        End Try

        ' Closes the connection again in case the index insert threw before its own disconnect
        ' ran.
        MyDBDisconnect()
        Return CreateNewTable
    End Function

    ''' <summary>
    ''' Binds the current sTABLE to the grid and unlocks the controls that need an open encounter.
    ''' If GetTable throws, for example when QuoteTableName rejects the name, the error is shown and
    ''' the controls stay as they were.
    ''' </summary>
    Private Sub LoadTable()
        Try
            tblContent.DataSource = GetTable(sTABLE)
            btnAddRow.Enabled = True
            tbxMiscHPChange.ReadOnly = False
            ttpToolTips.SetToolTip(tbxMiscHPChange, "Create or open an encounter first")
            ttpToolTips.SetToolTip(tbxMiscHPChange, String.Empty)
            InitToolStripMenuItem.Enabled = True
            InitToolStripMenuItem.ToolTipText = String.Empty
            btnInitStart.Enabled = True
            ttpToolTips.SetToolTip(btnInitStart, String.Empty)
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Critical, "Table Load Error")
        End Try
    End Sub

    ''' <summary>
    ''' Wraps a table name in brackets for Jet SQL. It rejects any name containing a bracket, a
    ''' backtick, an exclamation mark or a period, so the name cannot end the brackets early or be
    ''' read as a qualified name. Example: "Goblin Ambush" gives "[Goblin Ambush]", and "a.b" throws
    ''' ArgumentException. Nothing becomes "[]".
    ''' </summary>
    Private Function QuoteTableName(ByVal sName As String) As String
        Dim sValue As String = If(sName, String.Empty)
        If sValue.IndexOfAny(New Char() {"["c, "]"c, "`"c, "!"c, "."c}) >= 0 Then
            Throw New ArgumentException("Invalid table name: " & sValue)
        End If
        Return "[" & sValue & "]"
    End Function

    ''' <summary>
    ''' Only builds the connection. It does not open it, so a missing file is not reported until the
    ''' first MyDBConnect.
    ''' </summary>
    Private Sub MyDBSetupConnection()
        Dim csbMyDBConnection As New OleDbConnectionStringBuilder
        csbMyDBConnection.Item("Provider") = "Microsoft.Jet.OLEDB.4.0"
        csbMyDBConnection.Item("Data Source") = sDATABASE
        csbMyDBConnection.Item("User Id") = "Admin"
        dbcMyDBConnection = New OleDbConnection(csbMyDBConnection.ConnectionString)
    End Sub

    ''' <summary>
    ''' A connection that is already open is closed and reopened, so every caller starts from a
    ''' fresh open. A failure is shown, including the connection string and state, and is not
    ''' thrown. The caller's next command then fails on a closed connection inside its own Try.
    ''' </summary>
    Public Sub MyDBConnect()
        Try
            If dbcMyDBConnection.State <> ConnectionState.Open Then
                dbcMyDBConnection.Open()
            Else
                dbcMyDBConnection.Close()
                dbcMyDBConnection.Open()
            End If
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            MsgBox("[ " & iErrorNumber & " ] " & Err.Description & vbCrLf & _
                   "Connection State: " & dbcMyDBConnection.State & vbCrLf & _
                   "Username: " & dbcMyDBConnection.ConnectionString, MsgBoxStyle.Critical, "DB Connection Error")
        End Try
    End Sub

    Public Sub MyDBDisconnect()
        ' Does nothing when the connection is already closed, so callers can disconnect again
        ' after an error path without harm.
        If dbcMyDBConnection.State <> ConnectionState.Closed Then
            Try
                dbcMyDBConnection.Close()
            Catch ex As Exception
                Dim iErrorNumber As Integer = Err.Number
                MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Critical, "INSERT Error")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens, runs and closes. Returns the rows affected, or Nothing when the command fails,
    ''' after showing the error.
    ''' </summary>
    Function ActionQuery(ByVal sQuery) As Integer?
        Dim rows As Integer?
        MyDBConnect()
        Try
            ' For a statement such as CREATE TABLE the count returned is not a row count, so
            ' CreateNewTable tests for Nothing rather than for a positive number.
            Dim dbcSQLCmd As New OleDbCommand(sQuery, dbcMyDBConnection)
            rows = dbcSQLCmd.ExecuteNonQuery()
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Critical, "INSERT Error")
        End Try
        MyDBDisconnect()

        Return rows
    End Function

    ''' <summary>
    ''' Builds the adapter's four commands for one encounter table and fills a new DataTable from
    ''' it. OLE DB binds parameters by position, not by name. Each Add must therefore come in the
    ''' same order as the markers in its SQL text. Each parameter takes its value from the DataTable
    ''' column named as its source column.
    ''' </summary>
    Private Function GetTable(ByVal sTable As String) As DataTable
        Dim sQuotedTable As String = QuoteTableName(sTable)
        Dim sSelectCMD As String = "SELECT * FROM " & sQuotedTable
        Dim sInsertCMD As String
        Dim sUpdateCMD As String
        Dim sDeleteCMD As String

        ' The SelectCommand given here is replaced below by an identical command.
        dbaMyDBAdapter = New OleDbDataAdapter(sSelectCMD, dbcMyDBConnection)

        sInsertCMD = "INSERT INTO " & sQuotedTable & " (colName, colTurn, colStatus, colHPCurr, colHPTot, colHPChange, colEffects, colInit) VALUES (@Name, @Turn, @Status, @HPCurr, @HPTot, @HPChange, @Effects, @Init)"
        Dim dbcInsert As New OleDbCommand(sInsertCMD, dbcMyDBConnection)
        With dbcInsert.Parameters
            .Add("@Name", OleDbType.VarChar, 255, "colName")
            .Add("@Turn", OleDbType.Boolean, 1, "colTurn")
            .Add("@Status", OleDbType.VarChar, 255, "colStatus")
            .Add("@HPCurr", OleDbType.Integer, 10, "colHPCurr")
            .Add("@HPTot", OleDbType.Integer, 10, "colHPTot")
            .Add("@HPChange", OleDbType.Integer, 10, "colHPChange")
            .Add("@Effects", OleDbType.VarChar, 255, "colEffects")
            .Add("@Init", OleDbType.Decimal, 17, "colInit")
        End With

        ' @ID is added last because its marker comes after the SET list in the statement.
        sUpdateCMD = "UPDATE " & sQuotedTable & " SET colName=@Name, colTurn=@Turn, colStatus=@Status, colHPCurr=@HPCurr, colHPTot=@HPTot, colHPChange=@HPChange, colEffects=@Effects, colInit=@Init WHERE(ID=@ID)"
        Dim dbcUpdate As New OleDbCommand(sUpdateCMD, dbcMyDBConnection)
        With dbcUpdate.Parameters
            .Add("@Name", OleDbType.VarChar, 255, "colName")
            .Add("@Turn", OleDbType.Boolean, 1, "colTurn")
            .Add("@Status", OleDbType.VarChar, 255, "colStatus")
            .Add("@HPCurr", OleDbType.Integer, 10, "colHPCurr")
            .Add("@HPTot", OleDbType.Integer, 10, "colHPTot")
            .Add("@HPChange", OleDbType.Integer, 10, "colHPChange")
            .Add("@Effects", OleDbType.VarChar, 255, "colEffects")
            .Add("@Init", OleDbType.Decimal, 17, "colInit")
            .Add("@ID", OleDbType.Integer, 10, "ID")
        End With

        sDeleteCMD = "DELETE FROM " & sQuotedTable & " WHERE ID=@ID"
        Dim dbcDelete As New OleDbCommand(sDeleteCMD, dbcMyDBConnection)
        With dbcDelete.Parameters
            .Add("@ID", OleDbType.Integer, 10, "ID")
        End With

        With dbaMyDBAdapter
            .SelectCommand = New OleDbCommand(sSelectCMD, dbcMyDBConnection)
            .InsertCommand = dbcInsert
            .UpdateCommand = dbcUpdate
            .DeleteCommand = dbcDelete
        End With

        ' The connection is opened and closed around Fill, keeping the rule that it is closed
        ' between calls.
        MyDBConnect()
        Dim dtTable As New System.Data.DataTable
        dbaMyDBAdapter.Fill(dtTable)
        MyDBDisconnect()

        ' Every load marks the encounter as accessed in the index.
        MyDBRootLastAccessedUpdate()
        Return dtTable
    End Function

    Private Sub MyDBUpdate()
        ' An imported state with no encounter open has no table to write to.
        If dbaMyDBAdapter Is Nothing Then Exit Sub
        Try
            ' Writes only the rows that the bound DataTable marks as added, changed or deleted. The
            ' grid's row still being edited is committed to the DataTable first.
            tblContent.BindingContext(tblContent.DataSource).EndCurrentEdit()
            dbaMyDBAdapter.Update(tblContent.DataSource)
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Critical, "Database Update Error")
            ' The UPDATE text goes to the history so the failing statement can be seen.
            HistoryEcho("Update Query: " & dbaMyDBAdapter.UpdateCommand.CommandText)
        End Try
        ' Runs even when the update failed or nothing changed, so LastModified records the
        ' attempt.
        MyDBRootLastModifiedUpdate()
    End Sub

    Private Sub MyDBInsert()
        ' The adapter already sends added rows through its InsertCommand, so an insert is the same
        ' as an update.
        MyDBUpdate()
    End Sub

    ''' <summary>
    ''' Inserts a row holding only the name. The other columns are left empty, and colInit takes its
    ''' table default of 0. The result is the row count from ExecuteNonQuery. On failure the
    ''' function is never assigned, so it returns 0 and btnAddRow_Click reports the failure.
    ''' </summary>
    Private Function MyDBNewRow(ByVal sName As Object) As Integer
        Dim sQuery As String = String.Empty
        Dim dbcCmd As OleDbCommand

        Try
            sQuery = "INSERT INTO " & QuoteTableName(sTABLE) & "(colName) VALUES (?)"
            dbcCmd = New OleDbCommand(sQuery, dbcMyDBConnection)
            dbcCmd.Parameters.AddWithValue("@Name", If(sName, String.Empty))
            MyDBConnect()
            Dim rows As Integer = dbcCmd.ExecuteNonQuery()
            MyDBDisconnect()

            MyDBNewRow = rows
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            HistoryEcho("[ " & iErrorNumber & " ] " & Err.Description)
            HistoryEcho("INSERT Query: " & sQuery)
        End Try

        ' Reloads the whole table, even after a failed insert, so the new row appears with its
        ' database ID. This replaces the bound data, which is why btnAddRow_Click saves pending
        ' edits first.
        LoadTable()
        MyDBRootLastModifiedUpdate()
    End Function

    Private Sub MyDBRootLastAccessedUpdate()
        ' The time is placed in the SQL as text. The table name is bound to the ? marker, so only
        ' the open encounter's row changes.
        Dim sQuery As String = "UPDATE " & sROOT_TABLE & " SET LastAccessed='" & Now() & "' WHERE TableName=?"
        Dim dbcQuery As OleDbCommand

        Try
            dbcQuery = New OleDbCommand(sQuery, dbcMyDBConnection)
            dbcQuery.Parameters.AddWithValue("@TableName", If(sTABLE, String.Empty))
            MyDBConnect()
            dbcQuery.ExecuteNonQuery()
            MyDBDisconnect()
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Exclamation, "Last Accessed Update Error!")
        End Try
    End Sub

    Private Sub MyDBRootLastModifiedUpdate()
        ' Stamps both times with the same kind of Now value, because a change is also an access.
        Dim sQuery As String = "UPDATE " & sROOT_TABLE & " SET LastModified='" & Now() & "', LastAccessed='" & Now() & "' WHERE TableName=?"
        Dim dbcQuery As OleDbCommand

        Try
            dbcQuery = New OleDbCommand(sQuery, dbcMyDBConnection)
            dbcQuery.Parameters.AddWithValue("@TableName", If(sTABLE, String.Empty))
            MyDBConnect()
            dbcQuery.ExecuteNonQuery()
            MyDBDisconnect()
        Catch ex As Exception
            Dim iErrorNumber As Integer = Err.Number
            MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Exclamation, "Last Modified Update Error!")
        End Try
    End Sub

    Private Sub btnSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelected.Click
        CurrentlySelected()
    End Sub

    ''' <summary>
    ''' A debug aid, reached through btnSelected, which Load shows only in debug mode. It reports
    ''' the column, row and value of the first selected cell.
    ''' </summary>
    Private Sub CurrentlySelected()
        Dim iCol As Integer, iRow As Integer, tmp As Object

        iRow = tblContent.SelectedCells(0).RowIndex
        iCol = tblContent.SelectedCells(0).ColumnIndex
        tmp = tblContent.Item(iCol, iRow).Value
        MsgBox("Currently selected cell's index is (" & iCol.ToString & ", " & iRow.ToString & ")" & vbCrLf & _
               "The cell contains: " & tmp.ToString)
    End Sub

    Private Sub Undo()
    End Sub

    Private Sub UndoPush(ByVal sFunctionName As String, ByVal sName As String, ByVal oValue As Object)
    End Sub

    Private Sub UndoPop()
    End Sub

    Private Sub Redo()
    End Sub

    Private Sub RedoPush(ByVal sFunctionName As String, ByVal sName As String, ByVal oValue As Object)
    End Sub

    Private Sub RedoPop()
    End Sub

    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        Undo()
    End Sub

    Private Sub btnRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedo.Click
        Redo()
    End Sub

    Private Sub btnMiscHPChangeDamage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMiscHPChangeDamage.Click
        ' The target is the row of the first selected cell; with no cell selected there is none.
        If tblContent.SelectedCells.Count = 0 Then Exit Sub
        Dim iRow As Integer = tblContent.SelectedCells(0).RowIndex
        If Not String.IsNullOrEmpty(tbxMiscHPChange.Text) Then
            ' The text must convert with CInt, and fractions round to even: 2.5 becomes 2 and 3.5
            ' becomes 4. Text that does not convert is reported and changes nothing. A value of 0
            ' makes CalculateHPCurr use the row's HP Change cell instead.
            Try
                Dim iDamage As Integer = CInt(tbxMiscHPChange.Text)
                CalculateHPCurr(iRow, iDamage, False, False)
            Catch ex As Exception
                Dim iErrorNumber As Integer = Err.Number
                MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Critical, "HP Change Error")
            End Try
        End If
    End Sub

    Private Sub btnMiscHPChangeHeal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMiscHPChangeHeal.Click
        If tblContent.SelectedCells.Count = 0 Then Exit Sub
        Dim iRow As Integer = tblContent.SelectedCells(0).RowIndex
        If Not String.IsNullOrEmpty(tbxMiscHPChange.Text) Then
            Try
                ' The typed amount is negated, so "7" becomes -7 and counts as healing capped at
                ' the total. "0" stays 0, so the row's HP Change cell is used instead.
                Dim iHealing As Integer = 0 - CInt(tbxMiscHPChange.Text)
                CalculateHPCurr(iRow, iHealing, False, False)
            Catch ex As Exception
                Dim iErrorNumber As Integer = Err.Number
                MsgBox("[ " & iErrorNumber & " ] " & Err.Description, MsgBoxStyle.Critical, "HP Change Error")
            End Try
        End If
    End Sub

    Private Sub btnInitStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInitStart.Click
        InitStart()
    End Sub

    Private Sub btnInitNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInitNext.Click
        InitNext()
    End Sub

    Private Sub btnInitEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInitEnd.Click
        InitEnd()
    End Sub

    ''' <summary>
    ''' Pending edits are saved first, because MyDBNewRow reloads the table from the database and
    ''' would otherwise drop them. A fresh dialog and handler are made each time. Success is judged
    ''' by a row count above 0.
    ''' </summary>
    Public Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
        MyDBUpdate()
        cfNewRow = New frmNewRow
        AddHandler cfNewRow.ValueUpdated, AddressOf NewRowValue
        Dim dlgResult As DialogResult = cfNewRow.ShowDialog()

        If dlgResult = DialogResult.OK Then
            Dim sResultValue As String = sTempString
            If MyDBNewRow(sResultValue) > 0 Then
                HistoryEcho("Added New Row")
            Else
                HistoryEcho("Failed to add new row.")
            End If
        End If
    End Sub

    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        ' Pending grid edits are saved first, while the adapter and sTABLE still name the encounter
        ' shown; the dialogs set sTABLE and LoadTable replaces the adapter.
        MyDBUpdate()
        cfNewEnc = New frmNewEncounter
        AddHandler cfNewEnc.ValueUpdated, AddressOf NewEncValue
        Dim dlgResult As DialogResult = cfNewEnc.ShowDialog

        If dlgResult = DialogResult.OK Then
            ' The encounter name becomes the table name. QuoteTableName inside CreateNewTable
            ' rejects names with brackets, backticks, exclamation marks or periods.
            Dim sResultValue As String = sTempString
            sTABLE = sResultValue
            If CreateNewTable() Then
                HistoryEcho("New Encounter Successfuly Created.")
                LoadTable()
            Else
                HistoryEcho("Something went wrong, please contact support.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the open encounter first. After the selection dialog closes with OK, LoadTable loads
    ''' whatever sTABLE names at that point.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        MyDBUpdate()
        Dim dlgResult As DialogResult = frmSelectEncounter.ShowDialog()
        If dlgResult = DialogResult.OK Then
            LoadTable()
        End If
    End Sub

    Private Sub ImportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportToolStripMenuItem.Click
        ' Importing replaces every grid row and the history with the file's contents.
        If diaOpenFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            Import(diaOpenFile.FileName)
        End If
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        If diaSaveFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Passing True adds a dated header line to the history before it is written.
            Export(diaSaveFile.FileName, True)
        End If
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        Undo()
    End Sub

    Private Sub RedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click
        Redo()
    End Sub

    Private Sub NewCharacterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewCharacterToolStripMenuItem.Click
        frmNewCharacter.ShowDialog()
    End Sub

    Private Sub InsertCharacterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InsertCharacterToolStripMenuItem.Click
        frmNewCharacter.ShowDialog()
    End Sub

    Private Sub EditCharactersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditCharactersToolStripMenuItem.Click
        frmNewCharacter.ShowDialog()
    End Sub

    Private Sub StartToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartToolStripMenuItem.Click
        InitStart()
    End Sub

    Private Sub EndToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EndToolStripMenuItem.Click
        InitEnd()
    End Sub

    Private Sub NextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NextToolStripMenuItem.Click
        InitNext()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmAboutDMApp.Show()
    End Sub

    Private Sub SQLInterpreterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SQLInterpreterToolStripMenuItem.Click
        frmSQLCommandWindow.Show()
    End Sub

    ''' <summary>
    ''' Replaces any DBNull initiative with 0 so every row compares as a decimal. It then sorts
    ''' descending, so the highest initiative is row 0. Progress goes to the console.
    ''' </summary>
    Private Sub InitSort()
        Dim iNumRows As Integer = tblContent.Rows.Count, iCounter As Integer
        WriteLine("Number of rows I am going to act on: " & iNumRows.ToString)
        For iCounter = 0 To (iNumRows - 1)
            WriteLine("Iteration: " & iCounter.ToString)
            If tblContent.Item("colInit", iCounter).Value.Equals(DBNull.Value) Then
                tblContent.Item("colInit", iCounter).Value = 0D
            End If
        Next

        tblContent.Sort(tblContent.Columns("colInit"), System.ComponentModel.ListSortDirection.Descending)
    End Sub

    ''' <summary>
    ''' Saves a backup to sBACKUP before sorting. After the sort, row 0 holds the highest initiative
    ''' and gets the first turn. If initiative has already started and the reset is declined, the
    ''' buttons are updated but the turn marker stays where it was.
    ''' </summary>
    Private Sub InitStart()
        ' An empty encounter has no one to give the first turn to.
        If tblContent.Rows.Count = 0 Then Exit Sub
        Export(sBACKUP)
        InitSort()
        btnInitStart.Text = "Init Restart"
        btnInitNext.Enabled = True
        btnInitEnd.Enabled = True

        ' Clears the selection so that only the turn holder's name cell ends up selected.
        SelectNone()

        If bInitStarted Then
            Dim dlgResult = MsgBox("Initiative has already started!" & vbCrLf & "Would you like to reset the initiative?", MsgBoxStyle.YesNo, "Confirmation Required")
            If dlgResult = MsgBoxResult.Yes Then
                ' Clears every turn flag before row 0 gets the turn, so only one row is marked.
                InitReset()
                tblContent.Item("colTurn", 0).Value = True
                tblContent.Item("colName", 0).Selected = True
                HistoryEcho("Initiative Restarted")
            End If
        Else
            tblContent.Item("colTurn", 0).Value = True
            tblContent.Item("colName", 0).Selected = True
            bInitStarted = True
            HistoryEcho("Initiative Started")
        End If
    End Sub

    ''' <summary>
    ''' Moves the turn marker to the next row with initiative above zero, wrapping past the last row
    ''' to row 0. Rows with zero initiative, which includes every dead row, are passed over. With no
    ''' row holding the turn nothing moves, and with no other row above zero the turn stays put.
    ''' </summary>
    Private Sub InitNext()
        ' Sorts first, so the next turn means the next lower initiative. Example: initiatives 18,
        ' 12, 5 and 0 with the turn on 12 move the turn to 5. From 5, the row with 0 is passed
        ' over and the turn wraps to 18.
        InitSort()
        Dim iLastRow As Integer = tblContent.Rows.Count, bFound As Boolean = False
        Dim iCounter As Integer = 0, iNextCounter As Integer

        While bFound = False
            If iCounter = iLastRow Then Exit Sub
            ' A row never given a turn holds DBNull.
            If True.Equals(tblContent.Item("colTurn", iCounter).Value) Then
                tblContent.Item("colTurn", iCounter).Value = False
                If (iCounter + 1) < iLastRow Then
                    iNextCounter = iCounter + 1
                Else
                    iNextCounter = 0
                End If

                Do Until bFound
                    ' Stopping on the current row as well ends the loop even when no row has
                    ' initiative above zero.
                    If tblContent.Item("colInit", iNextCounter).Value > 0 Or iNextCounter = iCounter Then
                        tblContent.Item("colTurn", iNextCounter).Value = True
                        bFound = True
                    ElseIf (iNextCounter + 1) >= iLastRow Then
                        iNextCounter = 0
                    Else
                        iNextCounter = iNextCounter + 1
                    End If
                Loop
            Else
                iCounter = iCounter + 1
            End If
        End While

        If tblContent.Rows(iNextCounter).Displayed = False Then
            If iNextCounter > iCounter Then
                ' Scrolls so the row ten above the new turn is at the top, which leaves the new
                ' row near the bottom. Within the first ten rows, the first row is at the top.
                tblContent.FirstDisplayedCell = tblContent.Item(1, Math.Max(0, iNextCounter - 10))
            Else
                ' A turn that wrapped back to an earlier row scrolls the grid to its top.
                tblContent.FirstDisplayedCell = tblContent.Item(1, 0)
            End If
        End If

        ' Commits the flag changes and redraws. This does not save to the database; that happens
        ' when a row is left.
        ValidateChildren()
        tblContent.Update()
    End Sub

    Private Sub InitReset()
        ' Clears every row's turn flag. Initiative values and row order are left as they are.
        Dim iEnd As Integer = tblContent.Rows.Count, iCounter As Integer
        For iCounter = 0 To (iEnd - 1)
            tblContent.Item("colTurn", iCounter).Value = False
        Next
    End Sub

    ''' <summary>
    ''' Does nothing unless initiative has started. On confirmation it clears the turn flags and
    ''' restores the start-state buttons, but keeps each row's initiative value.
    ''' </summary>
    Private Sub InitEnd()
        If bInitStarted Then
            Dim dlgResult = MsgBox("Are you sure you want to end initiative?", MsgBoxStyle.YesNo, "Confirmation Required")
            If dlgResult = MsgBoxResult.Yes Then
                btnInitStart.Text = "Init Start"
                btnInitNext.Enabled = False
                btnInitEnd.Enabled = False
                InitReset()
                bInitStarted = False
                HistoryEcho("Initiative Ended")
            End If
        End If
    End Sub

    Private Sub InitSet(ByVal newInit As Decimal, ByVal iRow As Integer)
        ' Writes the cell directly. CalculateHPCurr uses it to set 0 on death, and Import uses it
        ' to restore the saved value.
        tblContent.Item("colInit", iRow).Value = newInit
    End Sub

    ''' <summary>
    ''' Puts initiative back into its started state on a chosen row without asking. It sets only
    ''' that row's flag and clears no others.
    ''' </summary>
    Private Sub InitResume(ByVal iRow As Integer)
        btnInitStart.Text = "Init Restart"
        btnInitNext.Enabled = True
        btnInitEnd.Enabled = True

        bInitStarted = True
        tblContent.Item("colTurn", iRow).Value = True
        tblContent.Item("colName", iRow).Selected = True
    End Sub

    Public Sub HistoryEcho(ByVal sValue As String)
        ' Prepends each line, so the newest entry is at the top, and Export saves the text in this
        ' order.
        tbxHistory.Text = sValue & vbCrLf & tbxHistory.Text
    End Sub

    ''' <summary>
    ''' Clears the first selected cell one at a time, re-reading the selection each pass, because
    ''' the collection shrinks as cells are deselected.
    ''' </summary>
    Private Sub SelectNone()
        While tblContent.SelectedCells.Count > 0
            Dim iCol As Integer = tblContent.SelectedCells(0).ColumnIndex
            Dim iRow As Integer = tblContent.SelectedCells(0).RowIndex
            tblContent.Item(iCol, iRow).Selected = False
        End While
    End Sub

    ''' <summary>
    ''' Writes a state element holding an export timestamp, each grid row with each column's index,
    ''' name and value as text, and the history text. A DBNull value becomes an empty string. An
    ''' existing file at the path is overwritten.
    ''' </summary>
    Private Sub Export(ByVal filename As String, Optional ByVal bHistoryWrite As Boolean = False)
        Dim iRow As Integer, iCol As Integer

        ' A Nothing encoding makes the writer use UTF-8.
        Dim xmlExport As New XmlTextWriter(filename, Nothing)
        xmlExport.Formatting = Formatting.Indented
        xmlExport.Namespaces = True
        xmlExport.Indentation = 4
        xmlExport.WriteStartDocument(False)
        xmlExport.WriteStartElement("state")
        xmlExport.WriteStartElement("exported")
        xmlExport.WriteAttributeString("timestamp", Date.Now.ToString)
        xmlExport.WriteEndElement() 'end exported
        xmlExport.WriteStartElement("gridview")
        For iRow = 0 To (tblContent.RowCount - 1)
            xmlExport.WriteStartElement("row")
            xmlExport.WriteAttributeString("number", iRow.ToString)
            For iCol = 0 To tblContent.ColumnCount - 1
                xmlExport.WriteStartElement("column")
                xmlExport.WriteAttributeString("number", iCol.ToString)
                xmlExport.WriteAttributeString("colname", tblContent.Columns(iCol).Name)
                If Not tblContent.Item(iCol, iRow).Value.ToString = "" Then
                    xmlExport.WriteString(tblContent.Item(iCol, iRow).Value.ToString)
                    xmlExport.WriteEndElement() 'end column
                Else
                    xmlExport.WriteString("")
                    xmlExport.WriteEndElement() 'end column
                End If
            Next iCol
            xmlExport.WriteEndElement() 'end row
        Next iRow
        xmlExport.WriteEndElement() 'end gridview
        xmlExport.WriteStartElement("history")
        ' These lines are added before the history is captured, so they appear in the file as well
        ' as on screen.
        If bHistoryWrite Then HistoryEcho("=== History Export for " & Date.Now & " ===")
        If bDEBUG And Not bHistoryWrite Then HistoryEcho("-=State Saved=-")
        ' The whole history box is written as one text node, in newest-first order.
        xmlExport.WriteString(tbxHistory.Text)
        xmlExport.WriteEndElement() 'end history
        xmlExport.WriteEndElement() 'end state
        xmlExport.WriteEndDocument()
        xmlExport.Flush()
        xmlExport.Close()

    End Sub

    ''' <summary>
    ''' Clears the grid, then rebuilds rows from a file in Export's layout. Each row element adds
    ''' one grid row, and each named column element fills the matching cell of the row most recently
    ''' numbered. A conversion or XML error stops the import where it is; the rows already read stay
    ''' and the error is shown.
    ''' </summary>
    Private Sub Import(ByVal filename As String)
        Dim xmlContent As New XmlTextReader(filename)
        ' With no resolver, external DTDs and entities named in the file are not fetched.
        xmlContent.XmlResolver = Nothing
        Dim iRowNumber As Integer
        Dim sGetAttribute As String
        tblContent.Rows.Clear()
        Try
            While xmlContent.Read
                Select Case xmlContent.NodeType
                    Case XmlNodeType.Element
                        Select Case xmlContent.Name
                            Case "row"
                                ' The exported number is the row's index. Rows are added in file
                                ' order, so the nth row element lands at the index its number
                                ' gives.
                                iRowNumber = CInt(xmlContent.GetAttribute("number"))
                                tblContent.Rows.Add()
                            Case "column"
                                ' Empty columns are skipped, so their cells stay unset.
                                If Not xmlContent.IsEmptyElement Then
                                    sGetAttribute = xmlContent.GetAttribute("colname")
                                    ' Only these seven column names are restored. Any other column
                                    ' in the file, such as the turn flag, is read past.
                                    Select Case sGetAttribute
                                        Case "colName"
                                            SetTableName(iRowNumber, xmlContent.ReadString)
                                        Case "colStatus"
                                            ' Goes through SetTableStatus, so a restored status
                                            ' also restyles the row when colors are on.
                                            SetTableStatus(iRowNumber, xmlContent.ReadString)
                                        Case "colHPCurr"
                                            ' CInt throws on text that is not a number, which ends
                                            ' the import at this cell.
                                            SetTableHPCurr(iRowNumber, CInt(xmlContent.ReadString))
                                        Case "colHPTot"
                                            SetTableHPTot(iRowNumber, CInt(xmlContent.ReadString))
                                        Case "colHPChange"
                                            SetTableHPChange(iRowNumber, CInt(xmlContent.ReadString))
                                        Case "colEffects"
                                            SetTableEffects(iRowNumber, xmlContent.ReadString)
                                        Case "colInit"
                                            SetTableInit(iRowNumber, CDec(xmlContent.ReadString))
                                    End Select
                                End If
                            Case "history"
                                ' Replaces the history box with the saved text rather than adding
                                ' to it.
                                tbxHistory.Text = xmlContent.ReadString
                        End Select
                End Select
            End While
        Catch ex As Exception
            MsgBox("XML Import Failed:" & vbCrLf & ex.Message, MsgBoxStyle.Information, "XML Error")
        End Try
        ' The reader is closed after both a finished and a failed import.
        xmlContent.Close()
    End Sub
End Class
