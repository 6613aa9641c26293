Imports System.IO

''' <summary>
''' Exercises creating, opening, editing and deleting encounters through the main window and its
''' dialogs, then checks the results directly in the database after the program closes.
''' </summary>
Public Class EncounterTests
    <Fact>
    Public Sub StartShowsTheMainWindowWithTheEncounterControlsLocked()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                ' With no arguments and no encounter loaded, the HP change box is read-only,
                ' initiative cannot start and the debug menu stays hidden.
                Assert.Equal("DnD 4e Application (DM's Edition)", main.Text)
                Assert.StartsWith("How to Use this software:", main.tbxHowTo.Text)
                Assert.StartsWith("History:", main.tbxHistory.Text)
                Assert.True(main.tbxMiscHPChange.ReadOnly)
                Assert.False(main.btnInitStart.Enabled)
                Assert.False(main.DebugToolStripMenuItem.Visible)
            End Sub)
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub StartWithoutTheDatabaseSaysSoAndExits()
        ' With the database file gone, start-up raises one message box, and the program has to
        ' close by itself, since no script is given to close it.
        File.Delete(Database)
        RunProgram({})
        Assert.StartsWith("Database Load Fail: Could not fine the database file.", Assert.Single(Messages))
    End Sub

    <Fact>
    Public Sub NewEncounterCreatesItsTableAndIndexRow()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                NewEncounter(main, "Goblin Ambush")
                ' The table name is "tbl" followed by the encounter name, with its space turned
                ' into an underscore.
                Assert.Equal("tblGoblin_Ambush", main.sTABLE)
                Assert.StartsWith("New Encounter Successfuly Created.", main.tbxHistory.Text)
                Assert.Equal(0, main.tblContent.Rows.Count)
                Assert.True(main.btnAddRow.Enabled And main.btnInitStart.Enabled And main.InitToolStripMenuItem.Enabled)
                Assert.False(main.tbxMiscHPChange.ReadOnly)
                ' Creating the same encounter again fails; the history reports it, and the single
                ' message box says the table already exists.
                NewEncounter(main, "Goblin Ambush")
                Assert.StartsWith("Something went wrong", main.tbxHistory.Text)
            End Sub)
        Assert.Contains("already exists", Assert.Single(Messages))
        ' The index table holds only the row from the first attempt, and each of its three date
        ' columns holds a value that parses as a date.
        Dim row As DataRow = Query("SELECT * FROM tblEncounters").Rows.Cast(Of DataRow).Single()
        Assert.Equal("tblGoblin_Ambush", row("TableName"))
        For Each sDate In {"DateCreated", "LastAccessed", "LastModified"}
            Assert.True(IsDate(row(sDate)), sDate)
        Next
        ' The new encounter's table exists and has no rows.
        Assert.Equal(0, Query("SELECT * FROM [tblGoblin_Ambush]").Rows.Count)
    End Sub

    <Fact>
    Public Sub EmptyNamesConfirmNothing()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                ' An empty encounter name creates nothing: the table name stays empty and the add
                ' button stays off.
                NewEncounter(main, "")
                Assert.Equal("", main.sTABLE)
                Assert.False(main.btnAddRow.Enabled)
                NewEncounter(main, "Camp")
                ' An empty combatant name adds no row.
                AddCombatant(main, "")
                Assert.Equal(0, main.tblContent.Rows.Count)
            End Sub)
        ' Only Camp has an index row, and its table is still empty.
        Assert.Equal(1, Query("SELECT * FROM tblEncounters").Rows.Count)
        Assert.Equal(0, Query("SELECT * FROM [tblCamp]").Rows.Count)
    End Sub

    <Fact>
    Public Sub RefusedTableNameLeavesTheEncounterClosed()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                ' A name with a dot yields a table name the program refuses; the history reports
                ' the failure and the encounter controls stay off.
                NewEncounter(main, "Bad.Name")
                Assert.StartsWith("Something went wrong", main.tbxHistory.Text)
                Assert.False(main.btnAddRow.Enabled)
            End Sub)
        Assert.Contains(Messages, Function(m) m.Contains("Invalid table name: tblBad.Name"))
        ' Neither an index row nor a table is left behind for the refused name.
        Assert.Empty(Query("SELECT * FROM tblEncounters").Rows)
        Assert.Equal(0, Query("SELECT * FROM sqlite_master WHERE name LIKE 'tblBad%'").Rows.Count)
    End Sub

    <Fact>
    Public Sub AddCombatantStoresItAndReloadsTheGrid()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                NewEncounter(main, "Camp")
                AddCombatant(main, "Goblin")
                AddCombatant(main, "Orc")
                ' Each added combatant is stored and the grid is reloaded; IDs count from 1, so
                ' the second row has ID 2.
                Assert.StartsWith("Added New Row", main.tbxHistory.Text)
                Assert.Equal({"Goblin", "Orc"}, {Cell(main, 0, "colName"), Cell(main, 1, "colName")})
                Assert.Equal("2", Cell(main, 1, "colID"))
            End Sub)
        Assert.Equal({"Goblin", "Orc"}, Query("SELECT colName FROM [tblCamp] ORDER BY ID").Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub OpenListsEncountersAndLoadsTheChosenOne()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                NewEncounter(main, "Goblin Ambush")
                AddCombatant(main, "Goblin")
                NewEncounter(main, "Camp")
            End Sub)
        ' Between runs, the last-accessed value is set to a known text, so the list can be checked
        ' against it and its replacement seen at the end.
        Exec("UPDATE tblEncounters SET LastAccessed='1/1/2001 1:00:00 AM'")
        RunProgram({},
            Sub(main)
                OnDialog(Of frmSelectEncounter)(
                    Sub(dlg)
                        Dim items = dlg.lvEncounters.Items.Cast(Of ListViewItem).ToList()
                        ' The list shows Goblin Ambush, then Camp, with the last-accessed value in
                        ' the third column and four columns in all.
                        Assert.Equal({"Goblin Ambush", "Camp"}, items.Select(Function(i) i.Text))
                        Assert.Equal("1/1/2001 1:00:00 AM", items(0).SubItems(2).Text)
                        Assert.Equal(4, items(0).SubItems.Count)
                        ' OK with nothing selected opens no encounter, as the empty table name
                        ' right after shows.
                        dlg.OK_Button.PerformClick()
                    End Sub)
                main.OpenToolStripMenuItem.PerformClick()
                Assert.Equal("", main.sTABLE)
                ' Opening an encounter loads its rows, enables the add button and updates its
                ' last-accessed value, which is checked after the program ends.
                OpenEncounter(main, "Goblin Ambush")
                Assert.Equal("Goblin", Cell(main, 0, "colName"))
                Assert.True(main.btnAddRow.Enabled)
                ' An edit still on its row when another encounter is opened is saved to its own table.
                EditCell(main, 0, "colEffects", "Prone")
                OpenEncounter(main, "Camp")
            End Sub)
        ' The pending edit went to Goblin Ambush's table, not to Camp's.
        Assert.Equal("Prone", Query("SELECT colEffects FROM [tblGoblin_Ambush]").Rows(0)(0))
        Assert.Empty(Messages)
        Assert.NotEqual("1/1/2001 1:00:00 AM", Query("SELECT LastAccessed FROM tblEncounters WHERE TableName='tblGoblin_Ambush'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub EditsAreSavedWhenTheRowIsLeft()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                NewEncounter(main, "Camp")
                AddCombatant(main, "Goblin")
                AddCombatant(main, "Orc")
                ' A known last-modified value lets the end of the test confirm that saving an
                ' edited row replaces it.
                Exec("UPDATE tblEncounters SET LastModified='1/1/2001 1:00:00 AM'")
                EditCell(main, 0, "colName", "Goblin Boss")
                ' Entering a total of 30 also sets current HP to 30.
                EditCell(main, 0, "colHPTot", "30")
                EditCell(main, 0, "colEffects", "Slowed")
                ' Clearing the initiative stores 0 rather than an empty value.
                EditCell(main, 0, "colInit", "")
                Assert.Equal("30", Cell(main, 0, "colHPCurr"))
                Assert.Equal("0", Cell(main, 0, "colInit"))
                ' Moving the current cell to another row is what writes row 0 to the table, and
                ' the query right after reads it back.
                main.tblContent.CurrentCell = main.tblContent.Item("colName", 1)
                Dim row As DataRow = Query("SELECT * FROM [tblCamp] WHERE ID=1").Rows(0)
                Assert.Equal({"Goblin Boss", "30", "30", "Slowed", "0"}, {"colName", "colHPCurr", "colHPTot", "colEffects", "colInit"}.Select(Function(c) row(c).ToString))
            End Sub)
        Assert.NotEqual("1/1/2001 1:00:00 AM", Query("SELECT LastModified FROM tblEncounters").Rows(0)(0))
        ' A fresh run reads the edits back from the file, not from the grid of the earlier run.
        RunProgram({},
            Sub(main)
                OpenEncounter(main, "Camp")
                Assert.Equal("Slowed", Cell(main, 0, "colEffects"))
            End Sub)
    End Sub

    <Fact>
    Public Sub DeleteKeyRemovesTheCombatantFromTheDatabase()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                NewEncounter(main, "Camp")
                AddCombatant(main, "Goblin")
                AddCombatant(main, "Orc")
                ' Delete acts on the selected row, so the row is selected before the key reaches
                ' the grid's own key handling.
                main.tblContent.Rows(0).Selected = True
                PressKey(main.tblContent, Keys.Delete)
                Assert.Equal("Orc", Assert.Single(main.tblContent.Rows.Cast(Of DataGridViewRow)).Cells("colName").Value)
            End Sub)
        Assert.Equal("Orc", Query("SELECT colName FROM [tblCamp]").Rows.Cast(Of DataRow).Single()(0))
    End Sub

    <Fact>
    Public Sub ClosingSavesPendingEdits()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                NewEncounter(main, "Camp")
                AddCombatant(main, "Goblin")
                ' The cell is still in edit when Exit is chosen, as a user leaves it.
                TypeInCell(main, 0, "colEffects", "Dazed")
                ' Exit has to commit the open cell edit and save it before the window closes.
                main.ExitToolStripMenuItem.PerformClick()
            End Sub)
        Assert.Equal("Dazed", Query("SELECT colEffects FROM [tblCamp]").Rows(0)(0))
    End Sub
End Class
