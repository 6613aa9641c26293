<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tblContent = New System.Windows.Forms.DataGridView
        Me.colID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colTurn = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.colStatus = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colHPCurr = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colHPTot = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colHPChange = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colEffects = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colInit = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.msMainWindowMenu = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.NewCharacterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InsertCharacterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditCharactersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.NextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SepToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SQLInterpreterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.diaOpenFile = New System.Windows.Forms.OpenFileDialog
        Me.diaSaveFile = New System.Windows.Forms.SaveFileDialog
        Me.btnRedo = New System.Windows.Forms.Button
        Me.btnUndo = New System.Windows.Forms.Button
        Me.tbxHistory = New System.Windows.Forms.TextBox
        Me.tbxHowTo = New System.Windows.Forms.TextBox
        Me.btnMiscHPChangeDamage = New System.Windows.Forms.Button
        Me.tbxMiscHPChange = New System.Windows.Forms.TextBox
        Me.lblMiscHPChange = New System.Windows.Forms.Label
        Me.btnInitStart = New System.Windows.Forms.Button
        Me.btnSelected = New System.Windows.Forms.Button
        Me.btnInitNext = New System.Windows.Forms.Button
        Me.btnInitEnd = New System.Windows.Forms.Button
        Me.btnAddRow = New System.Windows.Forms.Button
        Me.ttpToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnMiscHPChangeHeal = New System.Windows.Forms.Button
        CType(Me.tblContent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.msMainWindowMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'tblContent
        '
        Me.tblContent.AllowDrop = True
        Me.tblContent.AllowUserToAddRows = False
        Me.tblContent.AllowUserToOrderColumns = True
        Me.tblContent.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.tblContent.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.tblContent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.tblContent.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colID, Me.colName, Me.colTurn, Me.colStatus, Me.colHPCurr, Me.colHPTot, Me.colHPChange, Me.colEffects, Me.colInit})
        Me.tblContent.Location = New System.Drawing.Point(12, 27)
        Me.tblContent.Name = "tblContent"
        Me.tblContent.Size = New System.Drawing.Size(758, 239)
        Me.tblContent.TabIndex = 0
        '
        'colID
        '
        Me.colID.DataPropertyName = "ID"
        Me.colID.HeaderText = "ID"
        Me.colID.Name = "colID"
        Me.colID.Visible = False
        '
        'colName
        '
        Me.colName.DataPropertyName = "colName"
        Me.colName.HeaderText = "Name"
        Me.colName.Name = "colName"
        '
        'colTurn
        '
        Me.colTurn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colTurn.DataPropertyName = "colTurn"
        Me.colTurn.HeaderText = "Turn"
        Me.colTurn.Name = "colTurn"
        Me.colTurn.ReadOnly = True
        Me.colTurn.Width = 33
        '
        'colStatus
        '
        Me.colStatus.DataPropertyName = "colStatus"
        Me.colStatus.HeaderText = "Status"
        Me.colStatus.Name = "colStatus"
        Me.colStatus.ReadOnly = True
        '
        'colHPCurr
        '
        Me.colHPCurr.DataPropertyName = "colHPCurr"
        Me.colHPCurr.HeaderText = "Current HP"
        Me.colHPCurr.Name = "colHPCurr"
        Me.colHPCurr.ReadOnly = True
        '
        'colHPTot
        '
        Me.colHPTot.DataPropertyName = "colHPTot"
        Me.colHPTot.HeaderText = "Total HP"
        Me.colHPTot.Name = "colHPTot"
        '
        'colHPChange
        '
        Me.colHPChange.DataPropertyName = "colHPChange"
        Me.colHPChange.HeaderText = "HP Change"
        Me.colHPChange.Name = "colHPChange"
        '
        'colEffects
        '
        Me.colEffects.DataPropertyName = "colEffects"
        Me.colEffects.HeaderText = "Effects"
        Me.colEffects.Name = "colEffects"
        '
        'colInit
        '
        Me.colInit.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.colInit.DataPropertyName = "colInit"
        Me.colInit.HeaderText = "Initiative"
        Me.colInit.Name = "colInit"
        Me.colInit.Width = 69
        '
        'msMainWindowMenu
        '
        Me.msMainWindowMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolStripMenuItem1, Me.InitToolStripMenuItem, Me.HelpToolStripMenuItem, Me.SepToolStripMenuItem, Me.DebugToolStripMenuItem})
        Me.msMainWindowMenu.Location = New System.Drawing.Point(0, 0)
        Me.msMainWindowMenu.Name = "msMainWindowMenu"
        Me.msMainWindowMenu.Size = New System.Drawing.Size(861, 24)
        Me.msMainWindowMenu.TabIndex = 4
        Me.msMainWindowMenu.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.ToolStripSeparator2, Me.ImportToolStripMenuItem, Me.ExportToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.NewToolStripMenuItem.Text = "&New"
        '
        'OpenToolStripMenuItem
        '
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        Me.OpenToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.OpenToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.OpenToolStripMenuItem.Text = "&Open"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(162, 6)
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ImportToolStripMenuItem.Text = "&Import"
        '
        'ExportToolStripMenuItem
        '
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        Me.ExportToolStripMenuItem.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) _
                    Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.ExportToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ExportToolStripMenuItem.Text = "&Export"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(162, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(165, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.UndoToolStripMenuItem.Text = "# &Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.RedoToolStripMenuItem.Text = "# &Redo"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCharacterToolStripMenuItem, Me.InsertCharacterToolStripMenuItem, Me.EditCharactersToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(72, 20)
        Me.ToolStripMenuItem1.Text = "&Characters"
        '
        'NewCharacterToolStripMenuItem
        '
        Me.NewCharacterToolStripMenuItem.Name = "NewCharacterToolStripMenuItem"
        Me.NewCharacterToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.NewCharacterToolStripMenuItem.Text = "&New Character"
        '
        'InsertCharacterToolStripMenuItem
        '
        Me.InsertCharacterToolStripMenuItem.Name = "InsertCharacterToolStripMenuItem"
        Me.InsertCharacterToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.InsertCharacterToolStripMenuItem.Text = "&Insert Character"
        '
        'EditCharactersToolStripMenuItem
        '
        Me.EditCharactersToolStripMenuItem.Name = "EditCharactersToolStripMenuItem"
        Me.EditCharactersToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.EditCharactersToolStripMenuItem.Text = "Edit Characters"
        '
        'InitToolStripMenuItem
        '
        Me.InitToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StartToolStripMenuItem, Me.EndToolStripMenuItem, Me.ToolStripSeparator1, Me.NextToolStripMenuItem})
        Me.InitToolStripMenuItem.Enabled = False
        Me.InitToolStripMenuItem.Name = "InitToolStripMenuItem"
        Me.InitToolStripMenuItem.Size = New System.Drawing.Size(61, 20)
        Me.InitToolStripMenuItem.Text = "&Initiative"
        Me.InitToolStripMenuItem.ToolTipText = "Create an encounter or open an existing one first."
        '
        'StartToolStripMenuItem
        '
        Me.StartToolStripMenuItem.Name = "StartToolStripMenuItem"
        Me.StartToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.StartToolStripMenuItem.Text = "&Start"
        '
        'EndToolStripMenuItem
        '
        Me.EndToolStripMenuItem.Name = "EndToolStripMenuItem"
        Me.EndToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EndToolStripMenuItem.Text = "&End"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'NextToolStripMenuItem
        '
        Me.NextToolStripMenuItem.Name = "NextToolStripMenuItem"
        Me.NextToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.NextToolStripMenuItem.Text = "&Next"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'SepToolStripMenuItem
        '
        Me.SepToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.Separator
        Me.SepToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SepToolStripMenuItem.Enabled = False
        Me.SepToolStripMenuItem.Name = "SepToolStripMenuItem"
        Me.SepToolStripMenuItem.ShowShortcutKeys = False
        Me.SepToolStripMenuItem.Size = New System.Drawing.Size(23, 20)
        Me.SepToolStripMenuItem.Text = "|"
        Me.SepToolStripMenuItem.Visible = False
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SQLInterpreterToolStripMenuItem})
        Me.DebugToolStripMenuItem.Enabled = False
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        Me.DebugToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.DebugToolStripMenuItem.Text = "&Debug"
        Me.DebugToolStripMenuItem.Visible = False
        '
        'SQLInterpreterToolStripMenuItem
        '
        Me.SQLInterpreterToolStripMenuItem.Name = "SQLInterpreterToolStripMenuItem"
        Me.SQLInterpreterToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.SQLInterpreterToolStripMenuItem.Text = "&SQL Interpreter"
        '
        'diaOpenFile
        '
        Me.diaOpenFile.Filter = "XML (*.xml)|*.xml|All Files (*.*)|*.*"
        '
        'diaSaveFile
        '
        Me.diaSaveFile.Filter = "XML (*.xml)|*.xml|All Files (*.*)|*.*"
        '
        'btnRedo
        '
        Me.btnRedo.Location = New System.Drawing.Point(776, 56)
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(75, 23)
        Me.btnRedo.TabIndex = 3
        Me.btnRedo.Text = "Redo"
        Me.btnRedo.UseVisualStyleBackColor = True
        '
        'btnUndo
        '
        Me.btnUndo.Location = New System.Drawing.Point(776, 27)
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(75, 23)
        Me.btnUndo.TabIndex = 2
        Me.btnUndo.Text = "Undo"
        Me.btnUndo.UseVisualStyleBackColor = True
        '
        'tbxHistory
        '
        Me.tbxHistory.Location = New System.Drawing.Point(13, 273)
        Me.tbxHistory.Multiline = True
        Me.tbxHistory.Name = "tbxHistory"
        Me.tbxHistory.ReadOnly = True
        Me.tbxHistory.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbxHistory.Size = New System.Drawing.Size(407, 156)
        Me.tbxHistory.TabIndex = 5
        '
        'tbxHowTo
        '
        Me.tbxHowTo.Location = New System.Drawing.Point(427, 273)
        Me.tbxHowTo.Multiline = True
        Me.tbxHowTo.Name = "tbxHowTo"
        Me.tbxHowTo.ReadOnly = True
        Me.tbxHowTo.Size = New System.Drawing.Size(343, 156)
        Me.tbxHowTo.TabIndex = 6
        '
        'btnMiscHPChangeDamage
        '
        Me.btnMiscHPChangeDamage.Location = New System.Drawing.Point(776, 143)
        Me.btnMiscHPChangeDamage.Name = "btnMiscHPChangeDamage"
        Me.btnMiscHPChangeDamage.Size = New System.Drawing.Size(75, 23)
        Me.btnMiscHPChangeDamage.TabIndex = 7
        Me.btnMiscHPChangeDamage.Text = "Damage"
        Me.btnMiscHPChangeDamage.UseVisualStyleBackColor = True
        '
        'tbxMiscHPChange
        '
        Me.tbxMiscHPChange.Location = New System.Drawing.Point(777, 117)
        Me.tbxMiscHPChange.Name = "tbxMiscHPChange"
        Me.tbxMiscHPChange.Size = New System.Drawing.Size(74, 20)
        Me.tbxMiscHPChange.TabIndex = 8
        Me.ttpToolTips.SetToolTip(Me.tbxMiscHPChange, "Something")
        '
        'lblMiscHPChange
        '
        Me.lblMiscHPChange.AutoSize = True
        Me.lblMiscHPChange.Location = New System.Drawing.Point(777, 98)
        Me.lblMiscHPChange.Name = "lblMiscHPChange"
        Me.lblMiscHPChange.Size = New System.Drawing.Size(62, 13)
        Me.lblMiscHPChange.TabIndex = 9
        Me.lblMiscHPChange.Text = "HP Change"
        '
        'btnInitStart
        '
        Me.btnInitStart.Location = New System.Drawing.Point(777, 348)
        Me.btnInitStart.Name = "btnInitStart"
        Me.btnInitStart.Size = New System.Drawing.Size(75, 23)
        Me.btnInitStart.TabIndex = 10
        Me.btnInitStart.Text = "Init Start"
        Me.btnInitStart.UseVisualStyleBackColor = True
        '
        'btnSelected
        '
        Me.btnSelected.Location = New System.Drawing.Point(777, 406)
        Me.btnSelected.Name = "btnSelected"
        Me.btnSelected.Size = New System.Drawing.Size(75, 23)
        Me.btnSelected.TabIndex = 11
        Me.btnSelected.Text = "Selected"
        Me.btnSelected.UseVisualStyleBackColor = True
        Me.btnSelected.Visible = False
        '
        'btnInitNext
        '
        Me.btnInitNext.Enabled = False
        Me.btnInitNext.Location = New System.Drawing.Point(776, 202)
        Me.btnInitNext.Name = "btnInitNext"
        Me.btnInitNext.Size = New System.Drawing.Size(75, 23)
        Me.btnInitNext.TabIndex = 12
        Me.btnInitNext.Text = "Init next"
        Me.btnInitNext.UseVisualStyleBackColor = True
        '
        'btnInitEnd
        '
        Me.btnInitEnd.Enabled = False
        Me.btnInitEnd.Location = New System.Drawing.Point(777, 377)
        Me.btnInitEnd.Name = "btnInitEnd"
        Me.btnInitEnd.Size = New System.Drawing.Size(75, 23)
        Me.btnInitEnd.TabIndex = 13
        Me.btnInitEnd.Text = "Init End"
        Me.btnInitEnd.UseVisualStyleBackColor = True
        '
        'btnAddRow
        '
        Me.btnAddRow.Enabled = False
        Me.btnAddRow.Location = New System.Drawing.Point(776, 273)
        Me.btnAddRow.Name = "btnAddRow"
        Me.btnAddRow.Size = New System.Drawing.Size(75, 23)
        Me.btnAddRow.TabIndex = 14
        Me.btnAddRow.Text = "Add Row"
        Me.btnAddRow.UseVisualStyleBackColor = True
        '
        'ttpToolTips
        '
        '
        'btnMiscHPChangeHeal
        '
        Me.btnMiscHPChangeHeal.Location = New System.Drawing.Point(776, 173)
        Me.btnMiscHPChangeHeal.Name = "btnMiscHPChangeHeal"
        Me.btnMiscHPChangeHeal.Size = New System.Drawing.Size(75, 23)
        Me.btnMiscHPChangeHeal.TabIndex = 15
        Me.btnMiscHPChangeHeal.Text = "Heal"
        Me.btnMiscHPChangeHeal.UseVisualStyleBackColor = True
        '
        'frmMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(861, 441)
        Me.Controls.Add(Me.btnMiscHPChangeHeal)
        Me.Controls.Add(Me.btnAddRow)
        Me.Controls.Add(Me.btnInitEnd)
        Me.Controls.Add(Me.btnInitNext)
        Me.Controls.Add(Me.btnSelected)
        Me.Controls.Add(Me.btnInitStart)
        Me.Controls.Add(Me.lblMiscHPChange)
        Me.Controls.Add(Me.tbxMiscHPChange)
        Me.Controls.Add(Me.btnMiscHPChangeDamage)
        Me.Controls.Add(Me.tbxHowTo)
        Me.Controls.Add(Me.tbxHistory)
        Me.Controls.Add(Me.btnRedo)
        Me.Controls.Add(Me.btnUndo)
        Me.Controls.Add(Me.tblContent)
        Me.Controls.Add(Me.msMainWindowMenu)
        Me.MainMenuStrip = Me.msMainWindowMenu
        Me.Name = "frmMainForm"
        Me.Text = "DnD 4e Application (DM's Edition)"
        CType(Me.tblContent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.msMainWindowMenu.ResumeLayout(False)
        Me.msMainWindowMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents msMainWindowMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents diaOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents diaSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnRedo As System.Windows.Forms.Button
    Friend WithEvents btnUndo As System.Windows.Forms.Button
    Friend WithEvents tbxHistory As System.Windows.Forms.TextBox
    Friend WithEvents tbxHowTo As System.Windows.Forms.TextBox
    Friend WithEvents btnMiscHPChangeDamage As System.Windows.Forms.Button
    Friend WithEvents tbxMiscHPChange As System.Windows.Forms.TextBox
    Friend WithEvents lblMiscHPChange As System.Windows.Forms.Label
    Friend WithEvents btnInitStart As System.Windows.Forms.Button
    Friend WithEvents tblContent As System.Windows.Forms.DataGridView
    Friend WithEvents btnSelected As System.Windows.Forms.Button
    Friend WithEvents btnInitNext As System.Windows.Forms.Button
    Friend WithEvents btnInitEnd As System.Windows.Forms.Button
    Friend WithEvents InitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SQLInterpreterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAddRow As System.Windows.Forms.Button
    Friend WithEvents colID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colTurn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHPCurr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHPTot As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHPChange As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEffects As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ttpToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents btnMiscHPChangeHeal As System.Windows.Forms.Button
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewCharacterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertCharacterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditCharactersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SepToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
