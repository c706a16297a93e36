<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSearchText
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
	Public WithEvents chkSearchBeschr As System.Windows.Forms.CheckBox
	Public WithEvents chkSearchLS As System.Windows.Forms.CheckBox
	Public WithEvents chkSearchSymp As System.Windows.Forms.CheckBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnSearch As System.Windows.Forms.Button
	Public WithEvents txtSearch As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.chkSearchBeschr = New System.Windows.Forms.CheckBox
        Me.chkSearchLS = New System.Windows.Forms.CheckBox
        Me.chkSearchSymp = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSearch = New System.Windows.Forms.Button
        Me.Help = New System.Windows.Forms.HelpProvider
        Me.chkWholeWord = New System.Windows.Forms.CheckBox
        Me.chkFachBegr = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'txtSearch
        '
        Me.txtSearch.AcceptsReturn = True
        Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearch.Location = New System.Drawing.Point(8, 4)
        Me.txtSearch.MaxLength = 0
        Me.txtSearch.Multiline = True
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearch.Size = New System.Drawing.Size(464, 145)
        Me.txtSearch.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtSearch, "Verknüfpung mit 'and' und 'or' sowie mehreren Klammerebenen möglich!")
        '
        'chkSearchBeschr
        '
        Me.chkSearchBeschr.BackColor = System.Drawing.SystemColors.Control
        Me.chkSearchBeschr.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSearchBeschr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSearchBeschr.Location = New System.Drawing.Point(108, 160)
        Me.chkSearchBeschr.Name = "chkSearchBeschr"
        Me.chkSearchBeschr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSearchBeschr.Size = New System.Drawing.Size(121, 18)
        Me.chkSearchBeschr.TabIndex = 5
        Me.chkSearchBeschr.Text = "Beschreibungen"
        Me.chkSearchBeschr.UseVisualStyleBackColor = False
        '
        'chkSearchLS
        '
        Me.chkSearchLS.AutoSize = True
        Me.chkSearchLS.BackColor = System.Drawing.SystemColors.Control
        Me.chkSearchLS.Checked = True
        Me.chkSearchLS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSearchLS.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSearchLS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSearchLS.Location = New System.Drawing.Point(12, 179)
        Me.chkSearchLS.Name = "chkSearchLS"
        Me.chkSearchLS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSearchLS.Size = New System.Drawing.Size(90, 17)
        Me.chkSearchLS.TabIndex = 4
        Me.chkSearchLS.Text = "Leitsymptome"
        Me.chkSearchLS.UseVisualStyleBackColor = False
        '
        'chkSearchSymp
        '
        Me.chkSearchSymp.BackColor = System.Drawing.SystemColors.Control
        Me.chkSearchSymp.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSearchSymp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSearchSymp.Location = New System.Drawing.Point(12, 160)
        Me.chkSearchSymp.Name = "chkSearchSymp"
        Me.chkSearchSymp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSearchSymp.Size = New System.Drawing.Size(73, 18)
        Me.chkSearchSymp.TabIndex = 3
        Me.chkSearchSymp.Text = "Symptome"
        Me.chkSearchSymp.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(308, 159)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(81, 37)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.SystemColors.Control
        Me.btnSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSearch.Location = New System.Drawing.Point(395, 159)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSearch.Size = New System.Drawing.Size(77, 37)
        Me.btnSearch.TabIndex = 1
        Me.btnSearch.Text = "Suche"
        Me.btnSearch.UseVisualStyleBackColor = False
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
        Me.chkWholeWord.Location = New System.Drawing.Point(108, 178)
        Me.chkWholeWord.Name = "chkWholeWord"
        Me.chkWholeWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWholeWord.Size = New System.Drawing.Size(121, 18)
        Me.chkWholeWord.TabIndex = 6
        Me.chkWholeWord.Text = "ganzes Wort"
        Me.chkWholeWord.UseVisualStyleBackColor = False
        '
        'chkFachBegr
        '
        Me.chkFachBegr.BackColor = System.Drawing.SystemColors.Control
        Me.chkFachBegr.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFachBegr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFachBegr.Location = New System.Drawing.Point(214, 160)
        Me.chkFachBegr.Name = "chkFachBegr"
        Me.chkFachBegr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFachBegr.Size = New System.Drawing.Size(88, 18)
        Me.chkFachBegr.TabIndex = 7
        Me.chkFachBegr.Text = "Fachbegriffe"
        Me.chkFachBegr.UseVisualStyleBackColor = False
        '
        'frmSearchText
        '
        Me.AcceptButton = Me.btnSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(476, 212)
        Me.Controls.Add(Me.chkFachBegr)
        Me.Controls.Add(Me.chkWholeWord)
        Me.Controls.Add(Me.chkSearchBeschr)
        Me.Controls.Add(Me.chkSearchLS)
        Me.Controls.Add(Me.chkSearchSymp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.Help.SetHelpKeyword(Me, "Textsuche")
        Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Help.SetHelpString(Me, "SearchText")
        Me.Location = New System.Drawing.Point(3, 30)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearchText"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Help.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "TextSuche"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Help As System.Windows.Forms.HelpProvider
    Public WithEvents chkWholeWord As System.Windows.Forms.CheckBox
    Public WithEvents chkFachBegr As System.Windows.Forms.CheckBox
#End Region 
End Class
