<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSRLSS
    Inherits System.Windows.Forms.Form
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
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents chkLS As System.Windows.Forms.CheckBox
	Public WithEvents chkSymptome As System.Windows.Forms.CheckBox
	Public WithEvents txtreplace As System.Windows.Forms.TextBox
	Public WithEvents txtSearch As System.Windows.Forms.TextBox
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkLS = New System.Windows.Forms.CheckBox
        Me.chkSymptome = New System.Windows.Forms.CheckBox
        Me.txtreplace = New System.Windows.Forms.TextBox
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me._Label1_1 = New System.Windows.Forms.Label
        Me._Label1_0 = New System.Windows.Forms.Label
        Me.Help = New System.Windows.Forms.HelpProvider
        Me.chkOptionCompare = New System.Windows.Forms.CheckBox
        Me.chkHoleWord = New System.Windows.Forms.CheckBox
        Me.chkRegEx = New System.Windows.Forms.CheckBox
        Me.sStripSR = New System.Windows.Forms.StatusStrip
        Me.sLBLSR = New System.Windows.Forms.ToolStripStatusLabel
        Me.tslbl1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tspb1 = New System.Windows.Forms.ToolStripProgressBar
        Me.btnShowRegExReplace = New System.Windows.Forms.Button
        Me.btnShowRegExSearch = New System.Windows.Forms.Button
        Me.cmnuRegExSearch = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuRegExReplace = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnSearch = New System.Windows.Forms.Button
        Me.btnSRAll = New System.Windows.Forms.Button
        Me.btnSR = New System.Windows.Forms.Button
        Me.sStripSR.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(279, 146)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(106, 25)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Schließen"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'chkLS
        '
        Me.chkLS.AutoSize = True
        Me.chkLS.BackColor = System.Drawing.SystemColors.Control
        Me.chkLS.Checked = True
        Me.chkLS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLS.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLS.Location = New System.Drawing.Point(103, 151)
        Me.chkLS.Name = "chkLS"
        Me.chkLS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Help.SetShowHelp(Me.chkLS, True)
        Me.chkLS.Size = New System.Drawing.Size(90, 17)
        Me.chkLS.TabIndex = 6
        Me.chkLS.Text = "Leitsymptome"
        Me.chkLS.UseVisualStyleBackColor = False
        '
        'chkSymptome
        '
        Me.chkSymptome.AutoSize = True
        Me.chkSymptome.BackColor = System.Drawing.SystemColors.Control
        Me.chkSymptome.Checked = True
        Me.chkSymptome.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSymptome.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSymptome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSymptome.Location = New System.Drawing.Point(16, 151)
        Me.chkSymptome.Name = "chkSymptome"
        Me.chkSymptome.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSymptome.Size = New System.Drawing.Size(75, 17)
        Me.chkSymptome.TabIndex = 5
        Me.chkSymptome.Text = "Symptome"
        Me.chkSymptome.UseVisualStyleBackColor = False
        '
        'txtreplace
        '
        Me.txtreplace.AcceptsReturn = True
        Me.txtreplace.BackColor = System.Drawing.SystemColors.Window
        Me.txtreplace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtreplace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtreplace.Location = New System.Drawing.Point(16, 56)
        Me.txtreplace.MaxLength = 0
        Me.txtreplace.Name = "txtreplace"
        Me.txtreplace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtreplace.Size = New System.Drawing.Size(229, 20)
        Me.txtreplace.TabIndex = 1
        '
        'txtSearch
        '
        Me.txtSearch.AcceptsReturn = True
        Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearch.Location = New System.Drawing.Point(16, 16)
        Me.txtSearch.MaxLength = 0
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearch.Size = New System.Drawing.Size(229, 20)
        Me.txtSearch.TabIndex = 0
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_1.Location = New System.Drawing.Point(16, 40)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(153, 17)
        Me._Label1_1.TabIndex = 14
        Me._Label1_1.Text = "Ersetzen durch"
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(16, 0)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(153, 17)
        Me._Label1_0.TabIndex = 13
        Me._Label1_0.Text = "Suchen"
        '
        'Help
        '
        Me.Help.HelpNamespace = "Nordevel.Net.T.chm"
        '
        'chkOptionCompare
        '
        Me.chkOptionCompare.AutoSize = True
        Me.chkOptionCompare.Location = New System.Drawing.Point(16, 86)
        Me.chkOptionCompare.Name = "chkOptionCompare"
        Me.chkOptionCompare.Size = New System.Drawing.Size(199, 17)
        Me.chkOptionCompare.TabIndex = 2
        Me.chkOptionCompare.Text = "Groß- und Kleinschreibung beachten"
        Me.chkOptionCompare.UseVisualStyleBackColor = True
        '
        'chkHoleWord
        '
        Me.chkHoleWord.AutoSize = True
        Me.chkHoleWord.Location = New System.Drawing.Point(16, 109)
        Me.chkHoleWord.Name = "chkHoleWord"
        Me.chkHoleWord.Size = New System.Drawing.Size(124, 17)
        Me.chkHoleWord.TabIndex = 3
        Me.chkHoleWord.Text = "ganzes Wort suchen"
        Me.chkHoleWord.UseVisualStyleBackColor = True
        '
        'chkRegEx
        '
        Me.chkRegEx.AutoSize = True
        Me.chkRegEx.Location = New System.Drawing.Point(16, 128)
        Me.chkRegEx.Name = "chkRegEx"
        Me.chkRegEx.Size = New System.Drawing.Size(111, 17)
        Me.chkRegEx.TabIndex = 4
        Me.chkRegEx.Text = "regular expression"
        Me.chkRegEx.UseVisualStyleBackColor = True
        '
        'sStripSR
        '
        Me.sStripSR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sLBLSR, Me.tslbl1, Me.tspb1})
        Me.sStripSR.Location = New System.Drawing.Point(0, 183)
        Me.sStripSR.Name = "sStripSR"
        Me.sStripSR.Size = New System.Drawing.Size(390, 22)
        Me.sStripSR.TabIndex = 15
        Me.sStripSR.Text = "StatusStrip1"
        '
        'sLBLSR
        '
        Me.sLBLSR.Name = "sLBLSR"
        Me.sLBLSR.Size = New System.Drawing.Size(0, 17)
        '
        'tslbl1
        '
        Me.tslbl1.AutoSize = False
        Me.tslbl1.Name = "tslbl1"
        Me.tslbl1.Size = New System.Drawing.Size(253, 17)
        Me.tslbl1.Spring = True
        Me.tslbl1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tspb1
        '
        Me.tspb1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tspb1.Name = "tspb1"
        Me.tspb1.Size = New System.Drawing.Size(120, 16)
        '
        'btnShowRegExReplace
        '
        Me.btnShowRegExReplace.Location = New System.Drawing.Point(251, 56)
        Me.btnShowRegExReplace.Name = "btnShowRegExReplace"
        Me.btnShowRegExReplace.Size = New System.Drawing.Size(22, 20)
        Me.btnShowRegExReplace.TabIndex = 12
        Me.btnShowRegExReplace.Text = ">"
        Me.btnShowRegExReplace.UseVisualStyleBackColor = True
        '
        'btnShowRegExSearch
        '
        Me.btnShowRegExSearch.Location = New System.Drawing.Point(251, 16)
        Me.btnShowRegExSearch.Name = "btnShowRegExSearch"
        Me.btnShowRegExSearch.Size = New System.Drawing.Size(22, 20)
        Me.btnShowRegExSearch.TabIndex = 11
        Me.btnShowRegExSearch.Text = ">"
        Me.btnShowRegExSearch.UseVisualStyleBackColor = True
        '
        'cmnuRegExSearch
        '
        Me.cmnuRegExSearch.Name = "cmnuRegExSearch"
        Me.cmnuRegExSearch.Size = New System.Drawing.Size(61, 4)
        '
        'cmnuRegExReplace
        '
        Me.cmnuRegExReplace.Name = "cmnuRegExReplace"
        Me.cmnuRegExReplace.Size = New System.Drawing.Size(61, 4)
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSearch.Location = New System.Drawing.Point(279, 14)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSearch.Size = New System.Drawing.Size(106, 25)
        Me.btnSearch.TabIndex = 7
        Me.btnSearch.Text = "Suchen"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'btnSRAll
        '
        Me.btnSRAll.BackColor = System.Drawing.SystemColors.Control
        Me.btnSRAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSRAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSRAll.Location = New System.Drawing.Point(279, 85)
        Me.btnSRAll.Name = "btnSRAll"
        Me.btnSRAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSRAll.Size = New System.Drawing.Size(106, 25)
        Me.btnSRAll.TabIndex = 9
        Me.btnSRAll.Text = "Alle ersetzen"
        Me.btnSRAll.UseVisualStyleBackColor = False
        '
        'btnSR
        '
        Me.btnSR.BackColor = System.Drawing.SystemColors.Control
        Me.btnSR.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSR.Location = New System.Drawing.Point(279, 54)
        Me.btnSR.Name = "btnSR"
        Me.btnSR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSR.Size = New System.Drawing.Size(106, 25)
        Me.btnSR.TabIndex = 8
        Me.btnSR.Text = "Ersetzen"
        Me.btnSR.UseVisualStyleBackColor = False
        '
        'frmSRLSS
        '
        Me.AcceptButton = Me.btnSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(390, 205)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnSRAll)
        Me.Controls.Add(Me.btnSR)
        Me.Controls.Add(Me.btnShowRegExReplace)
        Me.Controls.Add(Me.btnShowRegExSearch)
        Me.Controls.Add(Me.sStripSR)
        Me.Controls.Add(Me.chkRegEx)
        Me.Controls.Add(Me.chkHoleWord)
        Me.Controls.Add(Me.chkSymptome)
        Me.Controls.Add(Me.chkOptionCompare)
        Me.Controls.Add(Me.txtreplace)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me._Label1_1)
        Me.Controls.Add(Me.chkLS)
        Me.Controls.Add(Me._Label1_0)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Help.SetHelpKeyword(Me, "Suchen und Ersetzen")
        Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Help.SetHelpString(Me, "SRLSS")
        Me.Location = New System.Drawing.Point(4, 19)
        Me.Name = "frmSRLSS"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Help.SetShowHelp(Me, True)
        Me.Text = "Search&Replace"
        Me.sStripSR.ResumeLayout(False)
        Me.sStripSR.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Help As System.Windows.Forms.HelpProvider
    Friend WithEvents chkOptionCompare As System.Windows.Forms.CheckBox
    Friend WithEvents chkHoleWord As System.Windows.Forms.CheckBox
    Friend WithEvents chkRegEx As System.Windows.Forms.CheckBox
    Friend WithEvents sStripSR As System.Windows.Forms.StatusStrip
    Friend WithEvents sLBLSR As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tslbl1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tspb1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents btnShowRegExReplace As System.Windows.Forms.Button
    Friend WithEvents btnShowRegExSearch As System.Windows.Forms.Button
    Friend WithEvents cmnuRegExSearch As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuRegExReplace As System.Windows.Forms.ContextMenuStrip
    Public WithEvents btnSearch As System.Windows.Forms.Button
    Public WithEvents btnSRAll As System.Windows.Forms.Button
    Public WithEvents btnSR As System.Windows.Forms.Button
#End Region
End Class
