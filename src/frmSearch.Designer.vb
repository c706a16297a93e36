<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSearch
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents mnuInsertSymptom As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuInsertLS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents txtQuerySympt As System.Windows.Forms.TextBox
    Public WithEvents txtQueryLeit As System.Windows.Forms.TextBox
    Public WithEvents btnOK As System.Windows.Forms.Button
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearch))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertSymptom = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInsertLS = New System.Windows.Forms.ToolStripMenuItem
        Me.txtQuerySympt = New System.Windows.Forms.TextBox
        Me.txtQueryLeit = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me._txtSympt_2 = New System.Windows.Forms.TextBox
        Me.cMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuC_InsertSympt = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuC_InsertLS = New System.Windows.Forms.ToolStripMenuItem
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
        Me.cMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(562, 24)
        Me.MainMenu1.TabIndex = 13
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
        Me.txtQuerySympt.TabIndex = 11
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
        Me.txtQueryLeit.TabIndex = 10
        Me.txtQueryLeit.Text = "Text1"
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(440, 184)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOK.Size = New System.Drawing.Size(81, 25)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(352, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(81, 25)
        Me.btnCancel.TabIndex = 8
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
        Me._txtSympt_2.Location = New System.Drawing.Point(356, 120)
        Me._txtSympt_2.MaxLength = 0
        Me._txtSympt_2.Name = "_txtSympt_2"
        Me._txtSympt_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSympt_2.Size = New System.Drawing.Size(165, 20)
        Me._txtSympt_2.TabIndex = 7
        Me._txtSympt_2.Tag = "2"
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
        '_txtSympt_1
        '
        Me._txtSympt_1.AcceptsReturn = True
        Me._txtSympt_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtSympt_1.ContextMenuStrip = Me.cMenu
        Me._txtSympt_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSympt_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtSympt_1.Location = New System.Drawing.Point(180, 120)
        Me._txtSympt_1.MaxLength = 0
        Me._txtSympt_1.Name = "_txtSympt_1"
        Me._txtSympt_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSympt_1.Size = New System.Drawing.Size(165, 20)
        Me._txtSympt_1.TabIndex = 6
        Me._txtSympt_1.Tag = "1"
        '
        '_txtSympt_0
        '
        Me._txtSympt_0.AcceptsReturn = True
        Me._txtSympt_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtSympt_0.ContextMenuStrip = Me.cMenu
        Me._txtSympt_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtSympt_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtSympt_0.Location = New System.Drawing.Point(4, 120)
        Me._txtSympt_0.MaxLength = 0
        Me._txtSympt_0.Name = "_txtSympt_0"
        Me._txtSympt_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtSympt_0.Size = New System.Drawing.Size(165, 20)
        Me._txtSympt_0.TabIndex = 5
        Me._txtSympt_0.Tag = "0"
        '
        '_txtLeit_2
        '
        Me._txtLeit_2.AcceptsReturn = True
        Me._txtLeit_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtLeit_2.ContextMenuStrip = Me.cMenu
        Me._txtLeit_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtLeit_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtLeit_2.Location = New System.Drawing.Point(356, 52)
        Me._txtLeit_2.MaxLength = 0
        Me._txtLeit_2.Name = "_txtLeit_2"
        Me._txtLeit_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLeit_2.Size = New System.Drawing.Size(165, 20)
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
        Me._txtLeit_1.Location = New System.Drawing.Point(180, 52)
        Me._txtLeit_1.MaxLength = 0
        Me._txtLeit_1.Name = "_txtLeit_1"
        Me._txtLeit_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtLeit_1.Size = New System.Drawing.Size(165, 20)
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
        Me._txtLeit_0.Size = New System.Drawing.Size(165, 20)
        Me._txtLeit_0.TabIndex = 2
        Me._txtLeit_0.Tag = "0"
        '
        '_lbl_2
        '
        Me._lbl_2.BackColor = System.Drawing.SystemColors.Info
        Me._lbl_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_2.Location = New System.Drawing.Point(8, 152)
        Me._lbl_2.Name = "_lbl_2"
        Me._lbl_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_2.Size = New System.Drawing.Size(421, 13)
        Me._lbl_2.TabIndex = 12
        Me._lbl_2.Text = "Als Platzhalter können sie % verwenden. Z.B. SymptomA%SymptomB"
        '
        '_lbl_1
        '
        Me._lbl_1.BackColor = System.Drawing.SystemColors.Control
        Me._lbl_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._lbl_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._lbl_1.Location = New System.Drawing.Point(8, 96)
        Me._lbl_1.Name = "_lbl_1"
        Me._lbl_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._lbl_1.Size = New System.Drawing.Size(93, 13)
        Me._lbl_1.TabIndex = 1
        Me._lbl_1.Text = "Symptome"
        '
        '_lbl_0
        '
        Me._lbl_0.BackColor = System.Drawing.SystemColors.Control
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
        Me.chkWholeWord.BackColor = System.Drawing.SystemColors.Control
        Me.chkWholeWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWholeWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWholeWord.Location = New System.Drawing.Point(200, 184)
        Me.chkWholeWord.Name = "chkWholeWord"
        Me.chkWholeWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWholeWord.Size = New System.Drawing.Size(145, 21)
        Me.chkWholeWord.TabIndex = 14
        Me.chkWholeWord.Text = "ganzes Wort suchen"
        Me.chkWholeWord.UseVisualStyleBackColor = False
        '
        'frmSearch
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(562, 222)
        Me.ContextMenuStrip = Me.cMenu
        Me.ControlBox = False
        Me.Controls.Add(Me.chkWholeWord)
        Me.Controls.Add(Me.txtQuerySympt)
        Me.Controls.Add(Me.txtQueryLeit)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me._txtSympt_2)
        Me.Controls.Add(Me._txtSympt_1)
        Me.Controls.Add(Me._txtSympt_0)
        Me.Controls.Add(Me._txtLeit_2)
        Me.Controls.Add(Me._txtLeit_1)
        Me.Controls.Add(Me._txtLeit_0)
        Me.Controls.Add(Me._lbl_2)
        Me.Controls.Add(Me._lbl_1)
        Me.Controls.Add(Me._lbl_0)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Help.SetHelpKeyword(Me, "Symptome suchen")
        Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Help.SetHelpString(Me, "SearchSympt")
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(11, 57)
        Me.Name = "frmSearch"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Help.SetShowHelp(Me, True)
        Me.Text = "Suche"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.cMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuC_InsertSympt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuC_InsertLS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help As System.Windows.Forms.HelpProvider
    Public WithEvents chkWholeWord As System.Windows.Forms.CheckBox
#End Region 
End Class
