<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTerm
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtTerm = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cbMeanings = New System.Windows.Forms.ListBox
        Me.btnAddMeaning = New System.Windows.Forms.Button
        Me.Help = New System.Windows.Forms.HelpProvider
        Me.btnChangeMeaning = New System.Windows.Forms.Button
        Me.btnDeleteMeaning = New System.Windows.Forms.Button
        Me.txtBed = New System.Windows.Forms.TextBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Fachbegriff"
        '
        'txtTerm
        '
        Me.txtTerm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTerm.Location = New System.Drawing.Point(19, 54)
        Me.txtTerm.Name = "txtTerm"
        Me.txtTerm.Size = New System.Drawing.Size(424, 20)
        Me.txtTerm.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Bedeutungen"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(388, 547)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(53, 33)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(305, 547)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(68, 33)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cbMeanings
        '
        Me.cbMeanings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbMeanings.FormattingEnabled = True
        Me.cbMeanings.Location = New System.Drawing.Point(20, 343)
        Me.cbMeanings.Name = "cbMeanings"
        Me.cbMeanings.Size = New System.Drawing.Size(420, 186)
        Me.cbMeanings.TabIndex = 2
        '
        'btnAddMeaning
        '
        Me.btnAddMeaning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAddMeaning.Location = New System.Drawing.Point(20, 548)
        Me.btnAddMeaning.Name = "btnAddMeaning"
        Me.btnAddMeaning.Size = New System.Drawing.Size(68, 32)
        Me.btnAddMeaning.TabIndex = 3
        Me.btnAddMeaning.Text = "hinzufügen"
        Me.btnAddMeaning.UseVisualStyleBackColor = True
        '
        'Help
        '
        Me.Help.HelpNamespace = "Nordevel.Net.T.chm"
        '
        'btnChangeMeaning
        '
        Me.btnChangeMeaning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnChangeMeaning.Enabled = False
        Me.btnChangeMeaning.Location = New System.Drawing.Point(94, 548)
        Me.btnChangeMeaning.Name = "btnChangeMeaning"
        Me.btnChangeMeaning.Size = New System.Drawing.Size(68, 32)
        Me.btnChangeMeaning.TabIndex = 4
        Me.btnChangeMeaning.Text = "ändern"
        Me.btnChangeMeaning.UseVisualStyleBackColor = True
        '
        'btnDeleteMeaning
        '
        Me.btnDeleteMeaning.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteMeaning.Enabled = False
        Me.btnDeleteMeaning.Location = New System.Drawing.Point(168, 548)
        Me.btnDeleteMeaning.Name = "btnDeleteMeaning"
        Me.btnDeleteMeaning.Size = New System.Drawing.Size(68, 32)
        Me.btnDeleteMeaning.TabIndex = 5
        Me.btnDeleteMeaning.Text = "löschen"
        Me.btnDeleteMeaning.UseVisualStyleBackColor = True
        '
        'txtBed
        '
        Me.txtBed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBed.Location = New System.Drawing.Point(21, 103)
        Me.txtBed.Multiline = True
        Me.txtBed.Name = "txtBed"
        Me.txtBed.Size = New System.Drawing.Size(420, 234)
        Me.txtBed.TabIndex = 1
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(455, 24)
        Me.MenuStrip1.TabIndex = 10
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'frmTerm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(455, 591)
        Me.Controls.Add(Me.txtBed)
        Me.Controls.Add(Me.btnDeleteMeaning)
        Me.Controls.Add(Me.btnChangeMeaning)
        Me.Controls.Add(Me.btnAddMeaning)
        Me.Controls.Add(Me.cbMeanings)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTerm)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmTerm"
        Me.Text = "frmTerm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTerm As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cbMeanings As System.Windows.Forms.ListBox
    Friend WithEvents btnAddMeaning As System.Windows.Forms.Button
    Friend WithEvents Help As System.Windows.Forms.HelpProvider
    Friend WithEvents btnChangeMeaning As System.Windows.Forms.Button
    Friend WithEvents btnDeleteMeaning As System.Windows.Forms.Button
    Friend WithEvents txtBed As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
End Class
