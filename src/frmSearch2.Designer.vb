<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch2
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents mnuInsertSymptom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInsertLS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents _optAnd_6 As System.Windows.Forms.RadioButton
    Public WithEvents _optOR_6 As System.Windows.Forms.RadioButton
    Public WithEvents _frameOpt_6 As System.Windows.Forms.Panel
    Public WithEvents _txtSympt_3 As System.Windows.Forms.TextBox
    Public WithEvents _optOR_5 As System.Windows.Forms.RadioButton
    Public WithEvents _optAnd_5 As System.Windows.Forms.RadioButton
    Public WithEvents _frameOpt_5 As System.Windows.Forms.Panel
    Public WithEvents _txtLeit_3 As System.Windows.Forms.TextBox
    Public WithEvents btnEditSQL As System.Windows.Forms.Button
    Public WithEvents _optAnd_4 As System.Windows.Forms.RadioButton
    Public WithEvents _optOR_4 As System.Windows.Forms.RadioButton
    Public WithEvents _frameOpt_4 As System.Windows.Forms.Panel
    Public WithEvents _optOR_3 As System.Windows.Forms.RadioButton
    Public WithEvents _optAnd_3 As System.Windows.Forms.RadioButton
    Public WithEvents _frameOpt_3 As System.Windows.Forms.Panel
    Public WithEvents _optOR_2 As System.Windows.Forms.RadioButton
    Public WithEvents _optAnd_2 As System.Windows.Forms.RadioButton
    Public WithEvents _frameOpt_2 As System.Windows.Forms.Panel
    Public WithEvents _optAnd_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optOR_1 As System.Windows.Forms.RadioButton
    Public WithEvents _frameOpt_1 As System.Windows.Forms.Panel
    Public WithEvents _optOR_0 As System.Windows.Forms.RadioButton
    Public WithEvents _optAnd_0 As System.Windows.Forms.RadioButton
    Public WithEvents _frameOpt_0 As System.Windows.Forms.Panel
    Public WithEvents btnQueryDirekt As System.Windows.Forms.Button
    Public WithEvents txtQuerySympt As System.Windows.Forms.TextBox
    Public WithEvents txtQueryLeit As System.Windows.Forms.TextBox
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents _txtSympt_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtSympt_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtSympt_0 As System.Windows.Forms.TextBox
    Public WithEvents _txtLeit_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtLeit_1 As System.Windows.Forms.TextBox
    Public WithEvents _txtLeit_0 As System.Windows.Forms.TextBox
    Public WithEvents _lbl_2 As System.Windows.Forms.Label
    Public WithEvents _lbl_1 As System.Windows.Forms.Label
    Public WithEvents _lbl_0 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch2))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertSymptom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertLS = New System.Windows.Forms.ToolStripMenuItem
        Me._frameOpt_6 = New System.Windows.Forms.Panel
        Me._optAnd_6 = New System.Windows.Forms.RadioButton
        Me._optOR_6 = New System.Windows.Forms.RadioButton
        Me._txtSympt_3 = New System.Windows.Forms.TextBox
        Me.cMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuC_InsertSympt = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuC_InsertLS = New System.Windows.Forms.ToolStripMenuItem
        Me._frameOpt_5 = New System.Windows.Forms.Panel
        Me._optOR_5 = New System.Windows.Forms.RadioButton
        Me._optAnd_5 = New System.Windows.Forms.RadioButton
        Me._txtLeit_3 = New System.Windows.Forms.TextBox
        Me.btnEditSQL = New System.Windows.Forms.Button
        Me._frameOpt_4 = New System.Windows.Forms.Panel
        Me._optAnd_4 = New System.Windows.Forms.RadioButton
        Me._optOR_4 = New System.Windows.Forms.RadioButton
        Me._frameOpt_3 = New System.Windows.Forms.Panel
        Me._optOR_3 = New System.Windows.Forms.RadioButton
        Me._optAnd_3 = New System.Windows.Forms.RadioButton
        Me._frameOpt_2 = New System.Windows.Forms.Panel
        Me._optOR_2 = New System.Windows.Forms.RadioButton
        Me._optAnd_2 = New System.Windows.Forms.RadioButton
        Me._frameOpt_1 = New System.Windows.Forms.Panel
        Me._optAnd_1 = New System.Windows.Forms.RadioButton
        Me._optOR_1 = New System.Windows.Forms.RadioButton
        Me._frameOpt_0 = New System.Windows.Forms.Panel
        Me._optOR_0 = New System.Windows.Forms.RadioButton
        Me._optAnd_0 = New System.Windows.Forms.RadioButton
        Me.btnQueryDirekt = New System.Windows.Forms.Button
        Me.txtQuerySympt = New System.Windows.Forms.TextBox
        Me.txtQueryLeit = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me._txtSympt_2 = New System.Windows.Forms.TextBox
        Me._txtSympt_1 = New System.Windows.Forms.TextBox
        Me._txtSympt_0 = New System.Windows.Forms.TextBox
        Me._txtLeit_2 = New System.Windows.Forms.TextBox
        Me._txtLeit_1 = New System.Windows.Forms.TextBox
        Me._txtLeit_0 = New System.Windows.Forms.TextBox
        Me._lbl_2 = New System.Windows.Forms.Label
        Me._lbl_1 = New System.Windows.Forms.Label
        Me._lbl_0 = New System.Windows.Forms.Label
        Me.Help = New System.Windows.Forms.HelpProvider
        Me.chkWholeWord = New System.Windows.Forms.CheckBox
        Me.MainMenu1.SuspendLayout()
        Me._frameOpt_6.SuspendLayout()
        Me.cMenu.SuspendLayout()
        Me._frameOpt_5.SuspendLayout()
        Me._frameOpt_4.SuspendLayout()
        Me._frameOpt_3.SuspendLayout()
        Me._frameOpt_2.SuspendLayout()
        Me._frameOpt_1.SuspendLayout()
        Me._frameOpt_0.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(745, 24)
        Me.MainMenu1.TabIndex = 33
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertSymptom, Me.mnuInsertLS})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(71, 20)
        Me.mnuEdit.Text = "Bearbeiten"
        '
        'mnuInsertSymptom
        '
        Me.mnuInsertSymptom.Name = "mnuInsertSymptom"
        Me.mnuInsertSymptom.Size = New System.Drawing.Size(190, 22)
        Me.mnuInsertSymptom.Text = "Symptom einfügen"
        '
        'mnuInsertLS
        '
        Me.mnuInsertLS.Name = "mnuInsertLS"
        Me.mnuInsertLS.Size = New System.Drawing.Size(190, 22)
        Me.mnuInsertLS.Text = "Leitsymptom einfügen"
        '
        '_frameOpt_6
        '
        Me._frameOpt_6.BackColor = System.Drawing.SystemColors.Info
        Me._frameOpt_6.Controls.Add(Me._optAnd_6)
        Me._frameOpt_6.Controls.Add(Me._optOR_6)
        Me._frameOpt_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._frameOpt_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frameOpt_6.Location = New System.Drawing.Point(546, 132)
        Me._frameOpt_6.Name = "_frameOpt_6"
        Me._frameOpt_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frameOpt_6.Size = New System.Drawing.Size(52, 45)
        Me._frameOpt_6.TabIndex = 32
        '
        '_optAnd_6
        '
        Me._optAnd_6.BackColor = System.Drawing.SystemColors.Info
        Me._optAnd_6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optAnd_6.Checked = True
        Me._optAnd_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAnd_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAnd_6.Location = New System.Drawing.Point(0, 4)
        Me._optAnd_6.Name = "_optAnd_6"
        Me._optAnd_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAnd_6.Size = New System.Drawing.Size(49, 17)
        Me._optAnd_6.TabIndex = 34
        Me._optAnd_6.TabStop = True
        Me._optAnd_6.Tag = "6"
        Me._optAnd_6.Text = "und"
        Me._optAnd_6.UseVisualStyleBackColor = False
        '
        '_optOR_6
        '
        Me._optOR_6.BackColor = System.Drawing.SystemColors.Info
        Me._optOR_6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optOR_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOR_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optOR_6.Location = New System.Drawing.Point(0, 20)
        Me._optOR_6.Name = "_optOR_6"
        Me._optOR_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOR_6.Size = New System.Drawing.Size(49, 17)
        Me._optOR_6.TabIndex = 33
        Me._optOR_6.TabStop = True
        Me._optOR_6.Tag = "6"
        Me._optOR_6.Text = "oder"
        Me._optOR_6.UseVisualStyleBackColor = False
        '
        '_txtSympt_3
        '
        Me._txtSympt_3.AcceptsReturn = True
        Me._txtSympt_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtSympt_3.ContextMenuStrip = Me.cMenu
        Me._txtSympt_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSympt_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtSympt_3.Location = New System.Drawing.Point(604, 144)
        Me._txtSympt_3.MaxLength = 0
        Me._txtSympt_3.Name = "_txtSympt_3"
        Me._txtSympt_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSympt_3.Size = New System.Drawing.Size(137, 20)
        Me._txtSympt_3.TabIndex = 9
        Me._txtSympt_3.Tag = "3"
        '
        'cMenu
        '
        Me.cMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuC_InsertSympt, Me.mnuC_InsertLS})
        Me.cMenu.Name = "ContextMenuStrip1"
        Me.cMenu.Size = New System.Drawing.Size(191, 48)
        '
        'mnuC_InsertSympt
        '
        Me.mnuC_InsertSympt.Name = "mnuC_InsertSympt"
        Me.mnuC_InsertSympt.Size = New System.Drawing.Size(190, 22)
        Me.mnuC_InsertSympt.Text = "Symptom einfügen"
        '
        'mnuC_InsertLS
        '
        Me.mnuC_InsertLS.Name = "mnuC_InsertLS"
        Me.mnuC_InsertLS.Size = New System.Drawing.Size(190, 22)
        Me.mnuC_InsertLS.Text = "Leitsymptom einfügen"
        '
        '_frameOpt_5
        '
        Me._frameOpt_5.BackColor = System.Drawing.SystemColors.Info
        Me._frameOpt_5.Controls.Add(Me._optOR_5)
        Me._frameOpt_5.Controls.Add(Me._optAnd_5)
        Me._frameOpt_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._frameOpt_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frameOpt_5.Location = New System.Drawing.Point(346, 140)
        Me._frameOpt_5.Name = "_frameOpt_5"
        Me._frameOpt_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frameOpt_5.Size = New System.Drawing.Size(55, 41)
        Me._frameOpt_5.TabIndex = 31
        '
        '_optOR_5
        '
        Me._optOR_5.BackColor = System.Drawing.SystemColors.Info
        Me._optOR_5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optOR_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOR_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optOR_5.Location = New System.Drawing.Point(4, 16)
        Me._optOR_5.Name = "_optOR_5"
        Me._optOR_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOR_5.Size = New System.Drawing.Size(48, 17)
        Me._optOR_5.TabIndex = 36
        Me._optOR_5.TabStop = True
        Me._optOR_5.Tag = "5"
        Me._optOR_5.Text = "oder"
        Me._optOR_5.UseVisualStyleBackColor = False
        '
        '_optAnd_5
        '
        Me._optAnd_5.BackColor = System.Drawing.SystemColors.Info
        Me._optAnd_5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optAnd_5.Checked = True
        Me._optAnd_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAnd_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAnd_5.Location = New System.Drawing.Point(4, 0)
        Me._optAnd_5.Name = "_optAnd_5"
        Me._optAnd_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAnd_5.Size = New System.Drawing.Size(48, 17)
        Me._optAnd_5.TabIndex = 35
        Me._optAnd_5.TabStop = True
        Me._optAnd_5.Tag = "5"
        Me._optAnd_5.Text = "und"
        Me._optAnd_5.UseVisualStyleBackColor = False
        '
        '_txtLeit_3
        '
        Me._txtLeit_3.AcceptsReturn = True
        Me._txtLeit_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtLeit_3.ContextMenuStrip = Me.cMenu
        Me._txtLeit_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLeit_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtLeit_3.Location = New System.Drawing.Point(604, 52)
        Me._txtLeit_3.MaxLength = 0
        Me._txtLeit_3.Name = "_txtLeit_3"
        Me._txtLeit_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLeit_3.Size = New System.Drawing.Size(137, 20)
        Me._txtLeit_3.TabIndex = 5
        Me._txtLeit_3.Tag = "3"
        '
        'btnEditSQL
        '
        Me.btnEditSQL.BackColor = System.Drawing.SystemColors.Control
        Me.btnEditSQL.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnEditSQL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnEditSQL.Location = New System.Drawing.Point(572, 204)
        Me.btnEditSQL.Name = "btnEditSQL"
        Me.btnEditSQL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnEditSQL.Size = New System.Drawing.Size(73, 25)
        Me.btnEditSQL.TabIndex = 11
        Me.btnEditSQL.Text = "Edit SQL"
        Me.btnEditSQL.UseVisualStyleBackColor = False
        '
        '_frameOpt_4
        '
        Me._frameOpt_4.BackColor = System.Drawing.SystemColors.Info
        Me._frameOpt_4.Controls.Add(Me._optAnd_4)
        Me._frameOpt_4.Controls.Add(Me._optOR_4)
        Me._frameOpt_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._frameOpt_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frameOpt_4.Location = New System.Drawing.Point(140, 136)
        Me._frameOpt_4.Name = "_frameOpt_4"
        Me._frameOpt_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frameOpt_4.Size = New System.Drawing.Size(61, 41)
        Me._frameOpt_4.TabIndex = 27
        '
        '_optAnd_4
        '
        Me._optAnd_4.BackColor = System.Drawing.SystemColors.Info
        Me._optAnd_4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optAnd_4.Checked = True
        Me._optAnd_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAnd_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAnd_4.Location = New System.Drawing.Point(4, 4)
        Me._optAnd_4.Name = "_optAnd_4"
        Me._optAnd_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAnd_4.Size = New System.Drawing.Size(54, 17)
        Me._optAnd_4.TabIndex = 29
        Me._optAnd_4.TabStop = True
        Me._optAnd_4.Tag = "4"
        Me._optAnd_4.Text = "und"
        Me._optAnd_4.UseVisualStyleBackColor = False
        '
        '_optOR_4
        '
        Me._optOR_4.BackColor = System.Drawing.SystemColors.Info
        Me._optOR_4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optOR_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOR_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optOR_4.Location = New System.Drawing.Point(4, 20)
        Me._optOR_4.Margin = New System.Windows.Forms.Padding(0)
        Me._optOR_4.Name = "_optOR_4"
        Me._optOR_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOR_4.Size = New System.Drawing.Size(54, 17)
        Me._optOR_4.TabIndex = 28
        Me._optOR_4.TabStop = True
        Me._optOR_4.Tag = "4"
        Me._optOR_4.Text = "oder"
        Me._optOR_4.UseVisualStyleBackColor = False
        '
        '_frameOpt_3
        '
        Me._frameOpt_3.BackColor = System.Drawing.SystemColors.Info
        Me._frameOpt_3.Controls.Add(Me._optOR_3)
        Me._frameOpt_3.Controls.Add(Me._optAnd_3)
        Me._frameOpt_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._frameOpt_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frameOpt_3.Location = New System.Drawing.Point(346, 88)
        Me._frameOpt_3.Name = "_frameOpt_3"
        Me._frameOpt_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frameOpt_3.Size = New System.Drawing.Size(55, 45)
        Me._frameOpt_3.TabIndex = 24
        '
        '_optOR_3
        '
        Me._optOR_3.BackColor = System.Drawing.SystemColors.Info
        Me._optOR_3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optOR_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOR_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optOR_3.Location = New System.Drawing.Point(3, 23)
        Me._optOR_3.Name = "_optOR_3"
        Me._optOR_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOR_3.Size = New System.Drawing.Size(49, 19)
        Me._optOR_3.TabIndex = 26
        Me._optOR_3.TabStop = True
        Me._optOR_3.Tag = "3"
        Me._optOR_3.Text = "oder"
        Me._optOR_3.UseVisualStyleBackColor = False
        '
        '_optAnd_3
        '
        Me._optAnd_3.BackColor = System.Drawing.SystemColors.Info
        Me._optAnd_3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optAnd_3.Checked = True
        Me._optAnd_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAnd_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAnd_3.Location = New System.Drawing.Point(3, 7)
        Me._optAnd_3.Name = "_optAnd_3"
        Me._optAnd_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAnd_3.Size = New System.Drawing.Size(49, 17)
        Me._optAnd_3.TabIndex = 25
        Me._optAnd_3.TabStop = True
        Me._optAnd_3.Tag = "3"
        Me._optAnd_3.Text = "und"
        Me._optAnd_3.UseVisualStyleBackColor = False
        '
        '_frameOpt_2
        '
        Me._frameOpt_2.BackColor = System.Drawing.SystemColors.Info
        Me._frameOpt_2.Controls.Add(Me._optOR_2)
        Me._frameOpt_2.Controls.Add(Me._optAnd_2)
        Me._frameOpt_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._frameOpt_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frameOpt_2.Location = New System.Drawing.Point(546, 44)
        Me._frameOpt_2.Name = "_frameOpt_2"
        Me._frameOpt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frameOpt_2.Size = New System.Drawing.Size(52, 45)
        Me._frameOpt_2.TabIndex = 21
        '
        '_optOR_2
        '
        Me._optOR_2.BackColor = System.Drawing.SystemColors.Info
        Me._optOR_2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optOR_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOR_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optOR_2.Location = New System.Drawing.Point(3, 20)
        Me._optOR_2.Name = "_optOR_2"
        Me._optOR_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOR_2.Size = New System.Drawing.Size(46, 17)
        Me._optOR_2.TabIndex = 23
        Me._optOR_2.TabStop = True
        Me._optOR_2.Tag = "2"
        Me._optOR_2.Text = "oder"
        Me._optOR_2.UseVisualStyleBackColor = False
        '
        '_optAnd_2
        '
        Me._optAnd_2.BackColor = System.Drawing.SystemColors.Info
        Me._optAnd_2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optAnd_2.Checked = True
        Me._optAnd_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAnd_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAnd_2.Location = New System.Drawing.Point(4, 4)
        Me._optAnd_2.Name = "_optAnd_2"
        Me._optAnd_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAnd_2.Size = New System.Drawing.Size(45, 17)
        Me._optAnd_2.TabIndex = 22
        Me._optAnd_2.TabStop = True
        Me._optAnd_2.Tag = "2"
        Me._optAnd_2.Text = "und"
        Me._optAnd_2.UseVisualStyleBackColor = False
        '
        '_frameOpt_1
        '
        Me._frameOpt_1.BackColor = System.Drawing.SystemColors.Info
        Me._frameOpt_1.Controls.Add(Me._optAnd_1)
        Me._frameOpt_1.Controls.Add(Me._optOR_1)
        Me._frameOpt_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._frameOpt_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frameOpt_1.Location = New System.Drawing.Point(346, 44)
        Me._frameOpt_1.Name = "_frameOpt_1"
        Me._frameOpt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frameOpt_1.Size = New System.Drawing.Size(55, 45)
        Me._frameOpt_1.TabIndex = 18
        '
        '_optAnd_1
        '
        Me._optAnd_1.BackColor = System.Drawing.SystemColors.Info
        Me._optAnd_1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optAnd_1.Checked = True
        Me._optAnd_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAnd_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAnd_1.Location = New System.Drawing.Point(4, 4)
        Me._optAnd_1.Name = "_optAnd_1"
        Me._optAnd_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAnd_1.Size = New System.Drawing.Size(48, 17)
        Me._optAnd_1.TabIndex = 20
        Me._optAnd_1.TabStop = True
        Me._optAnd_1.Tag = "1"
        Me._optAnd_1.Text = "und"
        Me._optAnd_1.UseVisualStyleBackColor = False
        '
        '_optOR_1
        '
        Me._optOR_1.BackColor = System.Drawing.SystemColors.Info
        Me._optOR_1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optOR_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOR_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optOR_1.Location = New System.Drawing.Point(3, 20)
        Me._optOR_1.Name = "_optOR_1"
        Me._optOR_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOR_1.Size = New System.Drawing.Size(48, 17)
        Me._optOR_1.TabIndex = 19
        Me._optOR_1.TabStop = True
        Me._optOR_1.Tag = "1"
        Me._optOR_1.Text = "oder"
        Me._optOR_1.UseVisualStyleBackColor = False
        '
        '_frameOpt_0
        '
        Me._frameOpt_0.BackColor = System.Drawing.SystemColors.Info
        Me._frameOpt_0.Controls.Add(Me._optOR_0)
        Me._frameOpt_0.Controls.Add(Me._optAnd_0)
        Me._frameOpt_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._frameOpt_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frameOpt_0.Location = New System.Drawing.Point(140, 44)
        Me._frameOpt_0.Name = "_frameOpt_0"
        Me._frameOpt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._frameOpt_0.Size = New System.Drawing.Size(61, 45)
        Me._frameOpt_0.TabIndex = 15
        '
        '_optOR_0
        '
        Me._optOR_0.BackColor = System.Drawing.SystemColors.Info
        Me._optOR_0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optOR_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optOR_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optOR_0.Location = New System.Drawing.Point(4, 20)
        Me._optOR_0.Name = "_optOR_0"
        Me._optOR_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optOR_0.Size = New System.Drawing.Size(54, 17)
        Me._optOR_0.TabIndex = 17
        Me._optOR_0.TabStop = True
        Me._optOR_0.Tag = "0"
        Me._optOR_0.Text = "oder"
        Me._optOR_0.UseVisualStyleBackColor = False
        '
        '_optAnd_0
        '
        Me._optAnd_0.BackColor = System.Drawing.SystemColors.Info
        Me._optAnd_0.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optAnd_0.Checked = True
        Me._optAnd_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAnd_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAnd_0.Location = New System.Drawing.Point(4, 4)
        Me._optAnd_0.Name = "_optAnd_0"
        Me._optAnd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAnd_0.Size = New System.Drawing.Size(54, 17)
        Me._optAnd_0.TabIndex = 16
        Me._optAnd_0.TabStop = True
        Me._optAnd_0.Tag = "0"
        Me._optAnd_0.Text = "und"
        Me._optAnd_0.UseVisualStyleBackColor = False
        '
        'btnQueryDirekt
        '
        Me.btnQueryDirekt.BackColor = System.Drawing.SystemColors.Control
        Me.btnQueryDirekt.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnQueryDirekt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnQueryDirekt.Location = New System.Drawing.Point(652, 204)
        Me.btnQueryDirekt.Name = "btnQueryDirekt"
        Me.btnQueryDirekt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnQueryDirekt.Size = New System.Drawing.Size(81, 25)
        Me.btnQueryDirekt.TabIndex = 10
        Me.btnQueryDirekt.Text = "OK"
        Me.btnQueryDirekt.UseVisualStyleBackColor = False
        '
        'txtQuerySympt
        '
        Me.txtQuerySympt.AcceptsReturn = True
        Me.txtQuerySympt.BackColor = System.Drawing.SystemColors.Window
        Me.txtQuerySympt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtQuerySympt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQuerySympt.Location = New System.Drawing.Point(4, 288)
        Me.txtQuerySympt.MaxLength = 0
        Me.txtQuerySympt.Name = "txtQuerySympt"
        Me.txtQuerySympt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQuerySympt.Size = New System.Drawing.Size(497, 20)
        Me.txtQuerySympt.TabIndex = 14
        Me.txtQuerySympt.Text = "Text1"
        '
        'txtQueryLeit
        '
        Me.txtQueryLeit.AcceptsReturn = True
        Me.txtQueryLeit.BackColor = System.Drawing.SystemColors.Window
        Me.txtQueryLeit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtQueryLeit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtQueryLeit.Location = New System.Drawing.Point(4, 256)
        Me.txtQueryLeit.MaxLength = 0
        Me.txtQueryLeit.Name = "txtQueryLeit"
        Me.txtQueryLeit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtQueryLeit.Size = New System.Drawing.Size(497, 20)
        Me.txtQueryLeit.TabIndex = 13
        Me.txtQueryLeit.Text = "Text1"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(484, 204)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(81, 25)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        '_txtSympt_2
        '
        Me._txtSympt_2.AcceptsReturn = True
        Me._txtSympt_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtSympt_2.ContextMenuStrip = Me.cMenu
        Me._txtSympt_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSympt_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtSympt_2.Location = New System.Drawing.Point(407, 144)
        Me._txtSympt_2.MaxLength = 0
        Me._txtSympt_2.Name = "_txtSympt_2"
        Me._txtSympt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSympt_2.Size = New System.Drawing.Size(137, 20)
        Me._txtSympt_2.TabIndex = 8
        Me._txtSympt_2.Tag = "2"
        '
        '_txtSympt_1
        '
        Me._txtSympt_1.AcceptsReturn = True
        Me._txtSympt_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtSympt_1.ContextMenuStrip = Me.cMenu
        Me._txtSympt_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSympt_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtSympt_1.Location = New System.Drawing.Point(207, 144)
        Me._txtSympt_1.MaxLength = 0
        Me._txtSympt_1.Name = "_txtSympt_1"
        Me._txtSympt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSympt_1.Size = New System.Drawing.Size(137, 20)
        Me._txtSympt_1.TabIndex = 7
        Me._txtSympt_1.Tag = "1"
        '
        '_txtSympt_0
        '
        Me._txtSympt_0.AcceptsReturn = True
        Me._txtSympt_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtSympt_0.ContextMenuStrip = Me.cMenu
        Me._txtSympt_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSympt_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtSympt_0.Location = New System.Drawing.Point(4, 144)
        Me._txtSympt_0.MaxLength = 0
        Me._txtSympt_0.Name = "_txtSympt_0"
        Me._txtSympt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSympt_0.Size = New System.Drawing.Size(137, 20)
        Me._txtSympt_0.TabIndex = 6
        Me._txtSympt_0.Tag = "0"
        '
        '_txtLeit_2
        '
        Me._txtLeit_2.AcceptsReturn = True
        Me._txtLeit_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtLeit_2.ContextMenuStrip = Me.cMenu
        Me._txtLeit_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLeit_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtLeit_2.Location = New System.Drawing.Point(407, 52)
        Me._txtLeit_2.MaxLength = 0
        Me._txtLeit_2.Name = "_txtLeit_2"
        Me._txtLeit_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLeit_2.Size = New System.Drawing.Size(137, 20)
        Me._txtLeit_2.TabIndex = 4
        Me._txtLeit_2.Tag = "2"
        '
        '_txtLeit_1
        '
        Me._txtLeit_1.AcceptsReturn = True
        Me._txtLeit_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtLeit_1.ContextMenuStrip = Me.cMenu
        Me._txtLeit_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLeit_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtLeit_1.Location = New System.Drawing.Point(207, 52)
        Me._txtLeit_1.MaxLength = 0
        Me._txtLeit_1.Name = "_txtLeit_1"
        Me._txtLeit_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLeit_1.Size = New System.Drawing.Size(137, 20)
        Me._txtLeit_1.TabIndex = 3
        Me._txtLeit_1.Tag = "1"
        '
        '_txtLeit_0
        '
        Me._txtLeit_0.AcceptsReturn = True
        Me._txtLeit_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtLeit_0.ContextMenuStrip = Me.cMenu
        Me._txtLeit_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLeit_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtLeit_0.Location = New System.Drawing.Point(4, 52)
        Me._txtLeit_0.MaxLength = 0
        Me._txtLeit_0.Name = "_txtLeit_0"
        Me._txtLeit_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLeit_0.Size = New System.Drawing.Size(137, 20)
        Me._txtLeit_0.TabIndex = 2
        Me._txtLeit_0.Tag = "0"
        '
        '_lbl_2
        '
        Me._lbl_2.BackColor = System.Drawing.SystemColors.Info
        Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_2.Location = New System.Drawing.Point(8, 184)
        Me._lbl_2.Name = "_lbl_2"
        Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_2.Size = New System.Drawing.Size(421, 13)
        Me._lbl_2.TabIndex = 30
        Me._lbl_2.Text = "Als Platzhalter können sie % verwenden. Z.B. SymptomA%SymptomB"
        '
        '_lbl_1
        '
        Me._lbl_1.BackColor = System.Drawing.SystemColors.Info
        Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_1.Location = New System.Drawing.Point(4, 124)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.Size = New System.Drawing.Size(93, 13)
        Me._lbl_1.TabIndex = 1
        Me._lbl_1.Text = "Symptome"
        '
        '_lbl_0
        '
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Info
        Me._lbl_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_0.Location = New System.Drawing.Point(8, 32)
        Me._lbl_0.Name = "_lbl_0"
        Me._lbl_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_0.Size = New System.Drawing.Size(93, 13)
        Me._lbl_0.TabIndex = 0
        Me._lbl_0.Text = "Leitsymptome"
        '
        'Help
        '
        Me.Help.HelpNamespace = "Nordevel.Net.T.chm"
        '
        'chkWholeWord
        '
        Me.chkWholeWord.BackColor = System.Drawing.SystemColors.Info
        Me.chkWholeWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWholeWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWholeWord.Location = New System.Drawing.Point(324, 207)
        Me.chkWholeWord.Name = "chkWholeWord"
        Me.chkWholeWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWholeWord.Size = New System.Drawing.Size(145, 21)
        Me.chkWholeWord.TabIndex = 34
        Me.chkWholeWord.Text = "ganzes Wort suchen"
        Me.chkWholeWord.UseVisualStyleBackColor = False
        '
        'frmSearch2
        '
        Me.AcceptButton = Me.btnQueryDirekt
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(745, 241)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkWholeWord)
        Me.Controls.Add(Me.btnEditSQL)
        Me.Controls.Add(Me._frameOpt_5)
        Me.Controls.Add(Me._txtSympt_3)
        Me.Controls.Add(Me._frameOpt_6)
        Me.Controls.Add(Me._frameOpt_4)
        Me.Controls.Add(Me._txtLeit_3)
        Me.Controls.Add(Me._frameOpt_0)
        Me.Controls.Add(Me._frameOpt_3)
        Me.Controls.Add(Me._frameOpt_1)
        Me.Controls.Add(Me._frameOpt_2)
        Me.Controls.Add(Me.btnQueryDirekt)
        Me.Controls.Add(Me.txtQuerySympt)
        Me.Controls.Add(Me.txtQueryLeit)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me._txtSympt_0)
        Me.Controls.Add(Me._txtSympt_1)
        Me.Controls.Add(Me._txtSympt_2)
        Me.Controls.Add(Me._txtLeit_1)
        Me.Controls.Add(Me._txtLeit_0)
        Me.Controls.Add(Me._lbl_2)
        Me.Controls.Add(Me._txtLeit_2)
        Me.Controls.Add(Me._lbl_1)
        Me.Controls.Add(Me._lbl_0)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Help.SetHelpKeyword(Me, "Suche2")
        Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Help.SetHelpString(Me, "Search2")
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(11, 57)
        Me.Name = "frmSearch2"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Help.SetShowHelp(Me, True)
        Me.Text = "Suche2"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me._frameOpt_6.ResumeLayout(False)
        Me.cMenu.ResumeLayout(False)
        Me._frameOpt_5.ResumeLayout(False)
        Me._frameOpt_4.ResumeLayout(False)
        Me._frameOpt_3.ResumeLayout(False)
        Me._frameOpt_2.ResumeLayout(False)
        Me._frameOpt_1.ResumeLayout(False)
        Me._frameOpt_0.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuC_InsertSympt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuC_InsertLS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help As System.Windows.Forms.HelpProvider
    Public WithEvents chkWholeWord As System.Windows.Forms.CheckBox
End Class
