<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportText
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.txtImport = New System.Windows.Forms.TextBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpentT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuB = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBSelAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveComments = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRemoveNum = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoLS = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.tslblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cdlg1 = New System.Windows.Forms.OpenFileDialog
        Me.Help = New System.Windows.Forms.HelpProvider
        Me.cdlg2 = New System.Windows.Forms.SaveFileDialog
        Me.mnuAutoSympt = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtImport
        '
        Me.txtImport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtImport.Location = New System.Drawing.Point(0, 24)
        Me.txtImport.MaxLength = 1000000
        Me.txtImport.Multiline = True
        Me.txtImport.Name = "txtImport"
        Me.txtImport.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtImport.Size = New System.Drawing.Size(416, 332)
        Me.txtImport.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtImport, "Kopieren sie einen mit * markierten Text in die Box und klicken Sie auf Import!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "* = Symptom ** = Koerperteil ***" & _
                " = Leitsymptom **** = Beschreibung ***** = Medikament" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuImport, Me.mnuB})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(416, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileOpentT, Me.mnuFileSave, Me.mnuFileSaveAs})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(44, 20)
        Me.mnuFile.Text = "Datei"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.Size = New System.Drawing.Size(160, 22)
        Me.mnuFileOpen.Text = "öffnen UTF-8"
        '
        'mnuFileOpentT
        '
        Me.mnuFileOpentT.Name = "mnuFileOpentT"
        Me.mnuFileOpentT.Size = New System.Drawing.Size(160, 22)
        Me.mnuFileOpentT.Text = "öffnen txt"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.Size = New System.Drawing.Size(160, 22)
        Me.mnuFileSave.Text = "speichern"
        '
        'mnuFileSaveAs
        '
        Me.mnuFileSaveAs.Enabled = False
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Size = New System.Drawing.Size(160, 22)
        Me.mnuFileSaveAs.Text = "speichern unter"
        '
        'mnuImport
        '
        Me.mnuImport.Name = "mnuImport"
        Me.mnuImport.Size = New System.Drawing.Size(51, 20)
        Me.mnuImport.Text = "Import"
        Me.mnuImport.ToolTipText = "Der Text wird anhand der Markierungen (*) eingelesen. Es muss mindestens" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ein Medikament" & _
            " und eine Beschreibung vorhanden sein." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'mnuB
        '
        Me.mnuB.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBInsert, Me.mnuBCopy, Me.mnuBSelAll, Me.mnuRemoveComments, Me.mnuRemoveNum, Me.mnuAutoLS, Me.mnuAutoSympt})
        Me.mnuB.Name = "mnuB"
        Me.mnuB.Size = New System.Drawing.Size(71, 20)
        Me.mnuB.Text = "Bearbeiten"
        '
        'mnuBInsert
        '
        Me.mnuBInsert.Name = "mnuBInsert"
        Me.mnuBInsert.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuBInsert.Size = New System.Drawing.Size(217, 22)
        Me.mnuBInsert.Text = "Einfügen"
        '
        'mnuBCopy
        '
        Me.mnuBCopy.Name = "mnuBCopy"
        Me.mnuBCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuBCopy.Size = New System.Drawing.Size(217, 22)
        Me.mnuBCopy.Text = "kopieren"
        '
        'mnuBSelAll
        '
        Me.mnuBSelAll.Name = "mnuBSelAll"
        Me.mnuBSelAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuBSelAll.Size = New System.Drawing.Size(217, 22)
        Me.mnuBSelAll.Text = "Alles ausählen"
        '
        'mnuRemoveComments
        '
        Me.mnuRemoveComments.Name = "mnuRemoveComments"
        Me.mnuRemoveComments.Size = New System.Drawing.Size(217, 22)
        Me.mnuRemoveComments.Text = "Kommentare entfernen"
        '
        'mnuRemoveNum
        '
        Me.mnuRemoveNum.Name = "mnuRemoveNum"
        Me.mnuRemoveNum.Size = New System.Drawing.Size(217, 22)
        Me.mnuRemoveNum.Text = "&Nummerierungen entfernen"
        '
        'mnuAutoLS
        '
        Me.mnuAutoLS.Name = "mnuAutoLS"
        Me.mnuAutoLS.Size = New System.Drawing.Size(217, 22)
        Me.mnuAutoLS.Text = "&Auto Leitsymptome"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 334)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(416, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "Kopieren sie einen mit * markierten Text in die Box und klicken Sie auf Import!"
        '
        'tslblStatus
        '
        Me.tslblStatus.Name = "tslblStatus"
        Me.tslblStatus.Size = New System.Drawing.Size(378, 17)
        Me.tslblStatus.Text = "Kopieren sie einen mit * markierten Text in die Box und klicken Sie auf Import!"
        Me.tslblStatus.ToolTipText = "* = Symptom ** = Koerperteil *** = Leitsymptom **** = Beschreibung ***** = Medikam" & _
            "ent"
        '
        'cdlg1
        '
        Me.cdlg1.Filter = "Textdateien (*.txt)|*.txt|Alle Dateien(*.*)|*.*"
        '
        'Help
        '
        Me.Help.HelpNamespace = "Nordevel.Net.T.chm"
        '
        'cdlg2
        '
        Me.cdlg2.CreatePrompt = True
        Me.cdlg2.DefaultExt = "txt"
        Me.cdlg2.Filter = "Textdateien (*.txt)|*.txt|Alle Dateien(*.*)|*.*"
        Me.cdlg2.SupportMultiDottedExtensions = True
        '
        'mnuAutoSympt
        '
        Me.mnuAutoSympt.Name = "mnuAutoSympt"
        Me.mnuAutoSympt.Size = New System.Drawing.Size(217, 22)
        Me.mnuAutoSympt.Text = "&Auto Symptome"
        '
        'frmImportText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(416, 356)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.txtImport)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Help.SetHelpKeyword(Me, "Text importieren")
        Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Help.SetHelpString(Me, "ImportText")
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmImportText"
        Me.Help.SetShowHelp(Me, True)
        Me.Text = "frmImportText"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtImport As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents mnuImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tslblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBInsert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBSelAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cdlg1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuFileOpentT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help As System.Windows.Forms.HelpProvider
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cdlg2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemoveComments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemoveNum As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoLS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoSympt As System.Windows.Forms.ToolStripMenuItem
End Class
