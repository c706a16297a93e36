Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditFav
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents btnRename As System.Windows.Forms.Button
	Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents cmdRemove As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.btnRename = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.cmdRemove = New System.Windows.Forms.Button
		Me.Help = New System.Windows.Forms.HelpProvider
		Me.SuspendLayout()
		'
		'btnRename
		'
		Me.btnRename.BackColor = System.Drawing.SystemColors.Control
		Me.btnRename.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnRename.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnRename.Location = New System.Drawing.Point(24, 52)
		Me.btnRename.Name = "btnRename"
		Me.btnRename.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnRename.Size = New System.Drawing.Size(105, 33)
		Me.btnRename.TabIndex = 2
		Me.btnRename.Text = "umbenennen"
		Me.btnRename.UseVisualStyleBackColor = False
		'
		'btnCancel
		'
		Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(24, 168)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(105, 33)
		Me.btnCancel.TabIndex = 1
		Me.btnCancel.Text = "Abbrechen"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'cmdRemove
		'
		Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRemove.Location = New System.Drawing.Point(24, 16)
		Me.cmdRemove.Name = "cmdRemove"
		Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRemove.Size = New System.Drawing.Size(105, 33)
		Me.cmdRemove.TabIndex = 0
		Me.cmdRemove.Text = "entfernen"
		Me.cmdRemove.UseVisualStyleBackColor = False
		'
		'Help
		'
		Me.Help.HelpNamespace = "Nordevel.Net.T.chm"
		'
		'frmEditFav
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(153, 215)
		Me.Controls.Add(btnRename)
		Me.Controls.Add(btnCancel)
		Me.Controls.Add(cmdRemove)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Help.SetHelpKeyword(Me, "Favoriten editieren")
		Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
		Me.Help.SetHelpString(Me, "Edit Fav")
		Me.Location = New System.Drawing.Point(184, 250)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmEditFav"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Help.SetShowHelp(Me, True)
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Edit Fav"
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents Help As System.Windows.Forms.HelpProvider
#End Region
End Class
