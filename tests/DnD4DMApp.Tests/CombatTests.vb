Imports System.IO
Imports System.Xml

''' <summary>
''' Drives hit-point changes and the initiative order through the main window's own buttons and
''' menus, then checks the grid cells, the history box, the message boxes raised and the rows stored
''' in the database.
''' </summary>
Public Class CombatTests
    ''' <summary>
    ''' The history box lists its newest entry first, so index 0 is always the latest line and
    ''' Take(2) gives the last two in reverse order of logging.
    ''' </summary>
    Private Shared Function History(ByVal main As frmMainForm) As String()
        Return main.tbxHistory.Lines
    End Function

    ''' <summary>
    ''' Makes the given row current through its name cell, so that the button has a row to act on,
    ''' then fills the change box and clicks the button.
    ''' </summary>
    Private Shared Sub HPBox(ByVal main As frmMainForm, ByVal iRow As Integer, ByVal sValue As String, ByVal button As Button)
        main.tblContent.CurrentCell = main.tblContent.Item("colName", iRow)
        main.tbxMiscHPChange.Text = sValue
        button.PerformClick()
    End Sub

    <Fact>
    Public Sub DamageAndHealingFollowTheHitPointRules()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                NewEncounter(main, "Camp")
                ' With no row to take it, a change does nothing.
                main.tbxMiscHPChange.Text = "3"
                main.btnMiscHPChangeDamage.PerformClick()
                AddCombatant(main, "Goblin")
                EditCell(main, 0, "colHPTot", "25")
                EditCell(main, 0, "colInit", "7")
                ' A change that is not a number leaves HP at 25 and raises the single "HP Change
                ' Error" message box checked after the program closes.
                HPBox(main, 0, "many", main.btnMiscHPChangeDamage)
                Assert.Equal("25", Cell(main, 0, "colHPCurr"))
                ' Typing into the change column also applies damage: 25 - 12 = 13, which is still
                ' above half of 25, so the status stays empty.
                EditCell(main, 0, "colHPChange", "12")
                Assert.Equal({"13", ""}, {Cell(main, 0, "colHPCurr"), Cell(main, 0, "colStatus")})
                Assert.Equal("Goblin took 12 damage.", History(main)(0))
                ' One more point gives 12, below half of 25 (12.5), so the row turns bloodied, and
                ' the bloodied line is logged above the damage line.
                HPBox(main, 0, "1", main.btnMiscHPChangeDamage)
                Assert.Equal({"Goblin is now bloodied!", "Goblin took 1 damage."}, History(main).Take(2))
                Assert.Equal({"12", "Bloodied!"}, {Cell(main, 0, "colHPCurr"), Cell(main, 0, "colStatus")})
                ' Healing stops at the total: 12 + 20 would be 32, so HP becomes 25 and the log
                ' reports the 13 points actually healed, then the cleared status.
                HPBox(main, 0, "20", main.btnMiscHPChangeHeal)
                Assert.Equal({"Goblin is no longer bloodied.", "Goblin healed 13 HP."}, History(main).Take(2))
                Assert.Equal({"25", ""}, {Cell(main, 0, "colHPCurr"), Cell(main, 0, "colStatus")})
                ' Damage past zero keeps the negative value, 25 - 30 = -5, marks the row dead and
                ' resets its initiative to 0.
                HPBox(main, 0, "30", main.btnMiscHPChangeDamage)
                Assert.Equal("Goblin is dead!!!", History(main)(0))
                Assert.Equal({"-5", "Dead!!!", "0"}, {Cell(main, 0, "colHPCurr"), Cell(main, 0, "colStatus"), Cell(main, 0, "colInit")})
                ' Healing counts from the negative value, not from zero: -5 + 10 = 5, which is
                ' below half of 25, so the row is bloodied again.
                HPBox(main, 0, "10", main.btnMiscHPChangeHeal)
                Assert.Equal({"5", "Bloodied!"}, {Cell(main, 0, "colHPCurr"), Cell(main, 0, "colStatus")})
            End Sub)
        ' Read after the window has closed, the encounter's table holds the last HP and status, so
        ' each change reached the database.
        Dim row As DataRow = Query("SELECT * FROM [tblCamp]").Rows(0)
        Assert.Equal({"5", "Bloodied!"}, {row("colHPCurr").ToString, row("colStatus").ToString})
        Assert.StartsWith("HP Change Error: ", Assert.Single(Messages))
    End Sub

    <Fact>
    Public Sub HPChangeOnARowWithoutANameAsksForOne()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                NewEncounter(main, "Camp")
                AddCombatant(main, "Goblin")
                EditCell(main, 0, "colHPTot", "10")
                ' Blanking the name leaves a row that has HP but no name; the damage button then
                ' refuses to act, HP stays at 10 and one message box asks for a name.
                EditCell(main, 0, "colName", "")
                HPBox(main, 0, "3", main.btnMiscHPChangeDamage)
                Assert.Equal("10", Cell(main, 0, "colHPCurr"))
            End Sub)
        Assert.Equal("ERROR: Have you entered a name?", Assert.Single(Messages))
    End Sub

    <Fact>
    Public Sub InitiativeRunsTurnsInOrderAndEnds()
        FreshDatabase()
        ' Starting initiative writes a backup of the grid to this file in the working directory,
        ' and deleting it first shows that the file comes from this run.
        Dim sBackup As String = Path.Combine(Environment.CurrentDirectory, "~dnd4edm.tmp")
        File.Delete(sBackup)
        RunProgram({},
            Sub(main)
                NewEncounter(main, "Camp")
                Dim names = {"Goblin", "Orc", "Ogre", "Kobold"}
                Dim inits = {"5", "15", "0", "3"}
                For i = 0 To 3
                    AddCombatant(main, names(i))
                    EditCell(main, i, "colInit", inits(i))
                Next
                ' InitNext tests whether the new turn's row is displayed, which the grid knows once painted.
                Dim click As Action(Of ToolStripItem) = Sub(item)
                                                            item.PerformClick()
                                                            Paint()
                                                        End Sub
                ' Builds one character per grid row in display order: T where colTurn holds True,
                ' - everywhere else.
                Dim turns As Func(Of String) = Function() String.Concat(main.tblContent.Rows.Cast(Of DataGridViewRow).Select(Function(r) If(True.Equals(r.Cells("colTurn").Value), "T", "-")))

                click(main.StartToolStripMenuItem)
                Dim xmlBackup As New XmlDocument
                xmlBackup.Load(sBackup)
                ' The backup holds one row element per combatant, four here.
                Assert.Equal(4, xmlBackup.SelectNodes("/state/gridview/row").Count)
                ' Start sorts the rows by initiative, highest first: Orc 15, Goblin 5, Kobold 3,
                ' Ogre 0.
                Assert.Equal({"Orc", "Goblin", "Kobold", "Ogre"}, main.tblContent.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("colName").Value))
                Assert.Equal("T---", turns())
                Assert.Equal("Initiative Started", History(main)(0))
                click(main.NextToolStripMenuItem)
                Assert.Equal("-T--", turns())
                click(main.NextToolStripMenuItem)
                ' From Goblin the turn goes to Kobold and then wraps back to Orc, passing over
                ' Ogre, whose initiative is 0.
                click(main.NextToolStripMenuItem)
                Assert.Equal("T---", turns())
                click(main.NextToolStripMenuItem)
                ' Two more steps: Goblin, then Kobold.
                click(main.NextToolStripMenuItem)
                Assert.Equal("--T-", turns())

                ' Starting again raises a confirmation that the timer answers Yes, so the turn
                ' returns to the first row and the history says restarted.
                click(main.StartToolStripMenuItem)
                Assert.Equal("T---", turns())
                Assert.Equal("Initiative Restarted", History(main)(0))
                click(main.NextToolStripMenuItem)
                click(main.NextToolStripMenuItem)
                ' Ending also asks first; on Yes every turn mark is cleared and the Next button is
                ' disabled.
                click(main.EndToolStripMenuItem)
                Assert.Equal("----", turns())
                Assert.Equal("Initiative Ended", History(main)(0))
                Assert.False(main.btnInitNext.Enabled)

                ' The tenth row is out of view; the turn reaches it.
                For i = 4 To 10
                    ' Seven rats at initiative 1 make eleven rows; after the next Start they sort
                    ' between Kobold (3) and Ogre (0), at indexes 3 to 9.
                    AddCombatant(main, "Rat " & i)
                    EditCell(main, i, "colInit", "1")
                Next
                click(main.StartToolStripMenuItem)
                ' Nine steps from Orc at index 0 end on index 9, the last rat.
                For i = 1 To 9
                    click(main.NextToolStripMenuItem)
                Next
                Assert.Equal("---------T-", turns())
            End Sub)
        ' Each message is cut at its first carriage return, so only its first line is compared;
        ' each confirmation was raised once, in this order.
        Assert.Equal({"Confirmation Required: Initiative has already started!", "Confirmation Required: Are you sure you want to end initiative?"}, Messages.Select(Function(m) m.Split(ChrW(13))(0)))
    End Sub

    <Fact>
    Public Sub InitiativeWithNoTurnToGiveLeavesItWhereItIs()
        FreshDatabase()
        RunProgram({},
            Sub(main)
                NewEncounter(main, "Camp")
                ' Starting on an empty encounter leaves Next disabled and, as the empty message
                ' list at the end shows, does not count as started, so the later Start asks for no
                ' confirmation.
                main.StartToolStripMenuItem.PerformClick()
                Assert.False(main.btnInitNext.Enabled)
                AddCombatant(main, "Goblin")
                AddCombatant(main, "Orc")
                main.StartToolStripMenuItem.PerformClick()
                ' No initiative above 0: the turn stays.
                main.NextToolStripMenuItem.PerformClick()
                Assert.Equal(True, main.tblContent.Item("colTurn", 0).Value)
                ' Another encounter holds no turn: its rows were never given one.
                NewEncounter(main, "Ambush")
                AddCombatant(main, "Rat")
                main.NextToolStripMenuItem.PerformClick()
                ' The new encounter's row reads as an empty string after Next, so the turn did not
                ' move into it.
                Assert.Equal("", Cell(main, 0, "colTurn"))
            End Sub)
        Assert.Empty(Messages)
    End Sub
End Class
