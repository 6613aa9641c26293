Imports System.IO

''' <summary>
''' Checks start-up with arguments (an XML state file, a file that is not XML, the debug switch),
''' the About window, the SQL window and adding a character, all through the windows as a user
''' would.
''' </summary>
Public Class StateTests
    ''' <summary>
    ''' The fixed database path the debug switch makes the program use; Path.Combine returns it
    ''' unchanged where it is rooted, and otherwise places it under the working directory.
    ''' </summary>
    Private Const DeveloperDatabase As String = "C:/Documents and Settings/Fenrinor/My Documents/Visual Studio 2005/Projects/DnD 4.0 App/DnD4 DM App/DnD4e_DM.mdb"

    <Fact>
    Public Sub AnXmlArgumentImportsASavedState()
        FreshDatabase()
        Dim sFile As String = Path.Combine(Folder, "saved.xml")
        ' The file follows the backup's layout: each row lists its columns by number and name,
        ' Orc's colInit element is empty, and the history text holds two lines.
        File.WriteAllText(sFile,
            "<state><gridview>" &
            "<row number=""0""><column number=""1"" colname=""colName"">Goblin</column><column number=""3"" colname=""colStatus"">Bloodied!</column>" &
            "<column number=""4"" colname=""colHPCurr"">5</column><column number=""5"" colname=""colHPTot"">12</column><column number=""7"" colname=""colEffects"">Prone</column><column number=""8"" colname=""colInit"">14</column></row>" &
            "<row number=""1""><column number=""1"" colname=""colName"">Orc</column><column number=""8"" colname=""colInit"" /></row>" &
            "</gridview><history>Goblin took 7 damage." & vbLf & "History:</history></state>")
        RunProgram({sFile},
            Sub(main)
                ' Both rows are imported, with Goblin's six values landing in the named columns.
                Assert.Equal(2, main.tblContent.Rows.Count)
                Assert.Equal({"Goblin", "Bloodied!", "5", "12", "Prone", "14"}, {"colName", "colStatus", "colHPCurr", "colHPTot", "colEffects", "colInit"}.Select(Function(c) Cell(main, 0, c)))
                Assert.Equal("Orc", Cell(main, 1, "colName"))
                ' The history box begins with the first line of the saved history.
                Assert.StartsWith("Goblin took 7 damage.", main.tbxHistory.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub AnImportThatIsNotXmlFails()
        FreshDatabase()
        Dim sFile As String = Path.Combine(Folder, "broken.xml")
        ' Plain text that is not XML makes the import raise one message box and leaves the grid
        ' empty.
        File.WriteAllText(sFile, "Goblin, 12 HP")
        RunProgram({sFile}, Sub(main) Assert.Equal(0, main.tblContent.Rows.Count))
        Assert.StartsWith("XML Error: XML Import Failed:", Assert.Single(Messages))
    End Sub

    <Fact>
    Public Sub AboutOpensAndCloses()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                main.AboutToolStripMenuItem.PerformClick()
                Dim about As frmAboutDMApp = Application.OpenForms.OfType(Of frmAboutDMApp).Single()
                Assert.True(about.Visible)
                ' The title label shows the assembly title, and the version label starts with
                ' "Version ".
                Assert.Equal("DnD4DMApp", about.lblTitle.Text)
                Assert.StartsWith("Version ", about.lblVersion.Text)
                about.OK_Button.PerformClick()
                ' OK hides the window.
                Assert.False(about.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub DebugModeShowsTheSelectedCellAndRunsSql()
        ' The database is made at the path the debug switch points to, so the program finds it
        ' there.
        Dim sDatabase As String = Path.Combine(Environment.CurrentDirectory, DeveloperDatabase)
        FreshDatabase(sDatabase)
        RunProgram({"-d"},
            Sub(main)
                ' The -d switch shows and enables the debug menu and the selected-cell button.
                Assert.True(main.DebugToolStripMenuItem.Visible And main.DebugToolStripMenuItem.Enabled And main.btnSelected.Visible)
                Assert.Equal(DeveloperDatabase.Replace("/", "\"), main.sDATABASE)
                NewEncounter(main, "Camp")
                AddCombatant(main, "Goblin")
                main.tblContent.CurrentCell = main.tblContent.Item("colName", 0)
                ' The button reports the current cell as (column, row), here colName at column 1
                ' of row 0, followed by the cell's text.
                main.btnSelected.PerformClick()
                ' Paint gives the timer time to answer the message box before Messages is read.
                Paint()
                Assert.EndsWith("Currently selected cell's index is (1, 0)" & vbCrLf & "The cell contains: Goblin", Assert.Single(Messages))

                main.SQLInterpreterToolStripMenuItem.PerformClick()
                Dim sql As frmSQLCommandWindow = Application.OpenForms.OfType(Of frmSQLCommandWindow).Single()
                ' A statement with no result set still runs and inserts Orc, leaving the grid
                ' empty.
                sql.tbxSQL.Text = "INSERT INTO [tblCamp] (colName) VALUES ('Orc')"
                sql.btnRun.PerformClick()
                sql.tbxSQL.Text = "SELECT colName FROM [tblCamp] ORDER BY ID"
                sql.btnRun.PerformClick()
                Assert.Equal({"Goblin", "Orc"}, sql.dgvResults.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value))
                ' Invalid SQL raises an "SQL Error" message box, and the grid is bound to a new,
                ' empty table, so it shows no rows.
                sql.tbxSQL.Text = "SELEC nothing"
                sql.btnRun.PerformClick()
                Paint()
                Assert.StartsWith("SQL Error: ", Messages.Last())
                Assert.Equal(0, sql.dgvResults.Rows.Count)
            End Sub)
        ' After the program closes, the table holds both Goblin and Orc.
        Assert.Equal(2, Query("SELECT * FROM [tblCamp]", sDatabase).Rows.Count)
    End Sub

    <Fact>
    Public Sub NewCharacterIsStoredInItsTable()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                OnDialog(Of frmNewCharacter)(
                    Sub(dlg)
                        dlg.tbxName.Text = "Aragorn"
                        dlg.tbxTotalHP.Text = "30"
                        dlg.tbxAP.Text = "2"
                        ' Type index 1 stores the character in tblPCs, as the queries at the end
                        ' show.
                        dlg.cmbType.SelectedIndex = 1
                        dlg.OK_Button.PerformClick()
                    End Sub)
                ' The dialog is shown from its default instance; the timer fills it in and clicks
                ' OK, so ShowDialog returns OK and the history reports the addition.
                Assert.Equal(DialogResult.OK, DnD4_DM_App.My.MyProject.Forms.frmNewCharacter.ShowDialog())
                Assert.StartsWith("Character 'Aragorn' successfuly added.", main.tbxHistory.Text)
                OnDialog(Of frmNewCharacter)(
                    Sub(dlg)
                        dlg.tbxName.Text = "Goblin"
                        ' A total HP that is not a number makes the add fail with one message box.
                        dlg.tbxTotalHP.Text = "many"
                        ' Begun later, so that this answer ends before the failure's message box opens.
                        dlg.BeginInvoke(Sub()
                                            dlg.OK_Button.PerformClick()
                                            ' Cancel then closes the dialog, once the timer has
                                            ' answered the failure's message box.
                                            dlg.Cancel_Button.PerformClick()
                                        End Sub)
                    End Sub)
                DnD4_DM_App.My.MyProject.Forms.frmNewCharacter.ShowDialog()
            End Sub)
        Dim row As DataRow = Query("SELECT * FROM tblPCs").Rows.Cast(Of DataRow).Single()
        ' The one stored character holds three values: the name, the total HP and the tbxAP text.
        Assert.Equal({"Aragorn", "30", "2"}, row.ItemArray.Select(Function(v) v.ToString))
        ' Nothing went to tblNPCs, and the failed Goblin was stored nowhere.
        Assert.Empty(Query("SELECT * FROM tblNPCs").Rows)
        Assert.StartsWith("Add Failed!: Failed to add new character.", Assert.Single(Messages))
    End Sub
End Class
