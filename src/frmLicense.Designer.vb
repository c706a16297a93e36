Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicense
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
    Friend WithEvents txtLicense As System.Windows.Forms.TextBox
    Friend WithEvents btnAccept As System.Windows.Forms.Button
    Friend WithEvents btnDecline As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtLicense = New System.Windows.Forms.TextBox
        Me.btnAccept = New System.Windows.Forms.Button
        Me.btnDecline = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtLicense
        '
        Me.txtLicense.Location = New System.Drawing.Point(12, 12)
        Me.txtLicense.Multiline = True
        Me.txtLicense.Name = "txtLicense"
        Me.txtLicense.ReadOnly = True
        Me.txtLicense.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLicense.Size = New System.Drawing.Size(456, 288)
        Me.txtLicense.TabIndex = 2
        Me.txtLicense.Text = "Nutzungsbedingungen" & vbCrLf & vbCrLf & _
            "1. Dieses Programm wird so, wie es ist, zur Verfügung gestellt, ohne Gewähr für Richtigkeit, Vollständigkeit oder Eignung für einen bestimmten Zweck." & vbCrLf & _
            "2. Die Inhalte der Datenbank dienen nur der Information. Sie ersetzen weder Diagnose noch Behandlung durch einen Arzt oder Heilpraktiker." & vbCrLf & _
            "3. Die Nutzung erfolgt auf eigene Verantwortung. Soweit gesetzlich zulässig, haftet der Autor nicht für Schäden, die aus der Nutzung des Programms oder seiner Inhalte entstehen." & vbCrLf & vbCrLf & _
            "Mit ""Annehmen"" nehmen Sie diese Bedingungen an. Mit ""Ablehnen"" wird das Programm beendet." & vbCrLf & vbCrLf & _
            "Terms of use" & vbCrLf & vbCrLf & _
            "1. This program is provided as it is, without any warranty of correctness, completeness or fitness for a particular purpose." & vbCrLf & _
            "2. The contents of the database are for information only. They replace neither diagnosis nor treatment by a physician or practitioner." & vbCrLf & _
            "3. You use the program at your own risk. To the extent permitted by law, the author is not liable for any damage arising from the use of the program or its contents." & vbCrLf & vbCrLf & _
            "Click ""Accept"" to accept these terms. ""Decline"" closes the program."
        '
        'btnAccept
        '
        Me.btnAccept.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnAccept.Location = New System.Drawing.Point(236, 312)
        Me.btnAccept.Name = "btnAccept"
        Me.btnAccept.Size = New System.Drawing.Size(112, 27)
        Me.btnAccept.TabIndex = 1
        Me.btnAccept.Text = "Annehmen / Accept"
        Me.btnAccept.UseVisualStyleBackColor = True
        '
        'btnDecline
        '
        Me.btnDecline.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnDecline.Location = New System.Drawing.Point(356, 312)
        Me.btnDecline.Name = "btnDecline"
        Me.btnDecline.Size = New System.Drawing.Size(112, 27)
        Me.btnDecline.TabIndex = 0
        Me.btnDecline.Text = "Ablehnen / Decline"
        Me.btnDecline.UseVisualStyleBackColor = True
        '
        'frmLicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnDecline
        Me.ClientSize = New System.Drawing.Size(480, 351)
        Me.Controls.Add(Me.txtLicense)
        Me.Controls.Add(Me.btnAccept)
        Me.Controls.Add(Me.btnDecline)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lizenz / License"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
