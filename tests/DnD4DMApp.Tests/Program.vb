Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its Main does, on a thread of its own so that it gets its own default
''' forms, runs a script on the UI thread once the main window is shown, then closes the window.
''' Dialogs and message boxes shown meanwhile are answered by a timer on the same thread.
''' </summary>
Module Program
    Public ReadOnly Folder As String = Application.StartupPath
    Public ReadOnly Database As String = Path.Combine(Folder, "DnD4e_DM.mdb")

    ''' <summary>Each message box shown, as "caption: text"; each is answered Yes.</summary>
    Public Messages As New List(Of String)
    Private ReadOnly Dialogs As New Queue(Of KeyValuePair(Of Type, Action(Of Form)))

    ''' <summary>Makes a new database file from the shipped schema.</summary>
    Public Sub FreshDatabase(Optional ByVal sPath As String = Nothing)
        sPath = If(sPath, Database)
        Directory.CreateDirectory(Path.GetDirectoryName(sPath))
        File.Delete(sPath)
        Exec(File.ReadAllText(Path.Combine(Folder, "DnD4e_DM.sql")), sPath)
    End Sub

    Public Sub Exec(ByVal sql As String, Optional ByVal sPath As String = Nothing)
        Using cn As New SqliteConnection("Data Source=" & If(sPath, Database))
            cn.Open()
            Using cmd As New SqliteCommand(sql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Query(ByVal sql As String, Optional ByVal sPath As String = Nothing) As DataTable
        Dim dt As New DataTable
        Using da As New SqliteDataAdapter(sql, "Data Source=" & If(sPath, Database))
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>The next dialog of type T is handed to this action.</summary>
    Public Sub OnDialog(Of T As Form)(ByVal action As Action(Of T))
        Dialogs.Enqueue(New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) action(DirectCast(f, T))))
    End Sub

    ''' <remarks>Without a script the program must end by itself.</remarks>
    Public Sub RunProgram(ByVal args As String(), Optional ByVal script As Action(Of frmMainForm) = Nothing)
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                ' Each dialog is answered once each time it is shown.
                Dim handled As New HashSet(Of Form)
                Dim answered As Action(Of Form) =
                    Sub(f)
                        handled.Add(f)
                        AddHandler f.VisibleChanged, Sub() handled.Remove(f)
                    End Sub
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
                AddHandler timer.Tick,
                    Sub()
                        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                            If Not f.Visible OrElse handled.Contains(f) Then Continue For
                            If f.GetType().Name = "MessageBoxForm" Then
                                Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                                Messages.Add(f.Text & ": " & CStr(text))
                                answered(f)
                                f.DialogResult = DialogResult.Yes
                            ElseIf Dialogs.Count > 0 AndAlso Dialogs.Peek().Key Is f.GetType() Then
                                answered(f)
                                Try
                                    Dialogs.Dequeue().Value.Invoke(f)
                                Catch ex As Exception
                                    failure = ex
                                    f.Close()
                                End Try
                            End If
                        Next
                    End Sub
                timer.Start()
                Dim main As frmMainForm = DnD4_DM_App.My.MyProject.Forms.frmMainForm
                AddHandler main.Shown,
                    Sub()
                        If script Is Nothing Then Return
                        Try
                            script(main)
                        Catch ex As Exception
                            failure = ex
                        End Try
                        main.Close()
                    End Sub
                DnD4_DM_App.My.MyProject.Application.Run(args)
                timer.Dispose()
            End Sub)
        Messages.Clear()
        Dialogs.Clear()
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        If Not thread.Join(60000) Then Throw New TimeoutException("The program did not close.")
        If failure IsNot Nothing Then Throw New Exception("The script failed.", failure)
    End Sub
End Module

''' <summary>What a user does in the main window, through its own menus, buttons and cells.</summary>
Module User
    Public Sub NewEncounter(ByVal main As frmMainForm, ByVal sName As String)
        OnDialog(Of frmNewEncounter)(
            Sub(dlg)
                dlg.tbxEncName.Text = sName
                dlg.OK_Button.PerformClick()
            End Sub)
        main.NewToolStripMenuItem.PerformClick()
    End Sub

    Public Sub OpenEncounter(ByVal main As frmMainForm, ByVal sName As String)
        OnDialog(Of frmSelectEncounter)(
            Sub(dlg)
                dlg.lvEncounters.Items.Cast(Of ListViewItem).First(Function(i) i.Text = sName).Selected = True
                dlg.OK_Button.PerformClick()
            End Sub)
        main.OpenToolStripMenuItem.PerformClick()
    End Sub

    Public Sub AddCombatant(ByVal main As frmMainForm, ByVal sName As String)
        OnDialog(Of frmNewRow)(
            Sub(dlg)
                dlg.tbxNewName.Text = sName
                dlg.OK_Button.PerformClick()
            End Sub)
        main.btnAddRow.PerformClick()
    End Sub

    ''' <summary>Types into a cell and leaves it in edit.</summary>
    Public Sub TypeInCell(ByVal main As frmMainForm, ByVal iRow As Integer, ByVal sCol As String, ByVal sText As String)
        main.tblContent.CurrentCell = main.tblContent.Item(sCol, iRow)
        main.tblContent.BeginEdit(True)
        main.tblContent.EditingControl.Text = sText
    End Sub

    ''' <summary>Types into a cell and ends the edit, as Enter does.</summary>
    Public Sub EditCell(ByVal main As frmMainForm, ByVal iRow As Integer, ByVal sCol As String, ByVal sText As String)
        TypeInCell(main, iRow, sCol, sText)
        main.tblContent.EndEdit()
    End Sub

    ''' <summary>A key pressed in the grid, handed to the grid's own key handling.</summary>
    Public Sub PressKey(ByVal grid As DataGridView, ByVal key As Keys)
        GetType(DataGridView).GetMethod("ProcessDataGridViewKey", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New KeyEventArgs(key)})
    End Sub

    ''' <summary>Lets the windows paint, as they do between a user's clicks.</summary>
    Public Sub Paint()
        For i = 1 To 5
            Application.DoEvents()
            Thread.Sleep(20)
        Next
    End Sub

    Public Function Cell(ByVal main As frmMainForm, ByVal iRow As Integer, ByVal sCol As String) As String
        Return main.tblContent.Item(sCol, iRow).Value.ToString
    End Function
End Module
