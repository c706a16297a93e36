Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents tvMed As System.Windows.Forms.TreeView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Knoten0")
        Me.mnuC = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuC_Rename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuC_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuC_add = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuC_Refresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuC_Properties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddMed = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuChangeTerm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenNewWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpenDatabase = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportDBMDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEditLang = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportLang = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDelDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertTestData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPagePreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCloseWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddMed2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChangeTerm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFavorites = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFavAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFavAddFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWindows = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSymptome = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInstances = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCloseAllInstances = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowParent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettingsVgl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettingsVglFast = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettingsVglSlow = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpracheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLangGerman = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLangEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLangNewLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnudbDefault = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoSelectSymptoms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogAnzeigenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpShow = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFav = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnuFavRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuFavdelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.cdlg1Open = New System.Windows.Forms.OpenFileDialog()
        Me.IL = New System.Windows.Forms.ImageList(Me.components)
        Me.tvMed = New System.Windows.Forms.TreeView()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Help = New System.Windows.Forms.HelpProvider()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.TimerHover = New System.Windows.Forms.Timer(Me.components)
        Me.mnuC.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.cmnuFav.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuC
        '
        Me.mnuC.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuC_Rename, Me.mnuC_Delete, Me.mnuC_add, Me.mnuC_Refresh, Me.mnuC_Properties, Me.mnuAddMed, Me.cmnuChangeTerm})
        Me.mnuC.Name = "mnuC"
        Me.mnuC.Size = New System.Drawing.Size(240, 158)
        '
        'mnuC_Rename
        '
        Me.mnuC_Rename.Name = "mnuC_Rename"
        Me.mnuC_Rename.Size = New System.Drawing.Size(239, 22)
        Me.mnuC_Rename.Text = "umbennenen"
        '
        'mnuC_Delete
        '
        Me.mnuC_Delete.Name = "mnuC_Delete"
        Me.mnuC_Delete.Size = New System.Drawing.Size(239, 22)
        Me.mnuC_Delete.Text = "löschen"
        '
        'mnuC_add
        '
        Me.mnuC_add.Name = "mnuC_add"
        Me.mnuC_add.Size = New System.Drawing.Size(239, 22)
        Me.mnuC_add.Text = "hinzufügen (F5)"
        '
        'mnuC_Refresh
        '
        Me.mnuC_Refresh.Name = "mnuC_Refresh"
        Me.mnuC_Refresh.Size = New System.Drawing.Size(239, 22)
        Me.mnuC_Refresh.Text = "aktualisieren"
        '
        'mnuC_Properties
        '
        Me.mnuC_Properties.Name = "mnuC_Properties"
        Me.mnuC_Properties.Size = New System.Drawing.Size(239, 22)
        Me.mnuC_Properties.Text = "Eigenschaften"
        '
        'mnuAddMed
        '
        Me.mnuAddMed.Name = "mnuAddMed"
        Me.mnuAddMed.Size = New System.Drawing.Size(239, 22)
        Me.mnuAddMed.Text = "Medikament hinzufügen"
        Me.mnuAddMed.Visible = False
        '
        'cmnuChangeTerm
        '
        Me.cmnuChangeTerm.Enabled = False
        Me.cmnuChangeTerm.Name = "cmnuChangeTerm"
        Me.cmnuChangeTerm.Size = New System.Drawing.Size(239, 22)
        Me.cmnuChangeTerm.Text = "Fachbegriff ändern/hinzufügen"
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuFavorites, Me.mnuWindows, Me.mnuSearch, Me.mnuSettings, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Padding = New System.Windows.Forms.Padding(1, 2, 0, 1)
        Me.mnuMain.ShowItemToolTips = True
        Me.mnuMain.Size = New System.Drawing.Size(401, 24)
        Me.mnuMain.TabIndex = 1
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenNewWindow, Me.mnuFileOpenDatabase, Me.mnuImportDBMDB, Me.mnuImportDB, Me.ToolStripSeparator3, Me.mnuEditLang, Me.mnuImportLang, Me.ToolStripSeparator1, Me.mnuDelDB, Me.mnuInsertTestData, Me.mnuSaveDB, Me.ToolStripSeparator2, Me.mnuPrint, Me.mnuPageSetup, Me.mnuPagePreview, Me.ToolStripMenuItem2, Me.mnuCloseWindow})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuFile.Size = New System.Drawing.Size(40, 21)
        Me.mnuFile.Text = "&Datei"
        '
        'mnuOpenNewWindow
        '
        Me.mnuOpenNewWindow.Name = "mnuOpenNewWindow"
        Me.mnuOpenNewWindow.Size = New System.Drawing.Size(201, 22)
        Me.mnuOpenNewWindow.Text = "Neues Fenster"
        '
        'mnuFileOpenDatabase
        '
        Me.mnuFileOpenDatabase.Name = "mnuFileOpenDatabase"
        Me.mnuFileOpenDatabase.Size = New System.Drawing.Size(201, 22)
        Me.mnuFileOpenDatabase.Text = "Datenbank öffnen"
        '
        'mnuImportDBMDB
        '
        Me.mnuImportDBMDB.Name = "mnuImportDBMDB"
        Me.mnuImportDBMDB.Size = New System.Drawing.Size(201, 22)
        Me.mnuImportDBMDB.Text = "Import DB MDB"
        '
        'mnuImportDB
        '
        Me.mnuImportDB.Name = "mnuImportDB"
        Me.mnuImportDB.Size = New System.Drawing.Size(201, 22)
        Me.mnuImportDB.Text = "Import DB"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(198, 6)
        '
        'mnuEditLang
        '
        Me.mnuEditLang.Name = "mnuEditLang"
        Me.mnuEditLang.Size = New System.Drawing.Size(201, 22)
        Me.mnuEditLang.Text = "Sprachdatei editieren"
        '
        'mnuImportLang
        '
        Me.mnuImportLang.Name = "mnuImportLang"
        Me.mnuImportLang.Size = New System.Drawing.Size(201, 22)
        Me.mnuImportLang.Text = "Sprachdatei importieren"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(198, 6)
        '
        'mnuDelDB
        '
        Me.mnuDelDB.Name = "mnuDelDB"
        Me.mnuDelDB.Size = New System.Drawing.Size(201, 22)
        Me.mnuDelDB.Text = "Datenbank leeren"
        '
        'mnuInsertTestData
        '
        Me.mnuInsertTestData.Name = "mnuInsertTestData"
        Me.mnuInsertTestData.Size = New System.Drawing.Size(201, 22)
        Me.mnuInsertTestData.Text = "Test Daten"
        '
        'mnuSaveDB
        '
        Me.mnuSaveDB.Name = "mnuSaveDB"
        Me.mnuSaveDB.Size = New System.Drawing.Size(201, 22)
        Me.mnuSaveDB.Text = "Datenbank speichern"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(198, 6)
        '
        'mnuPrint
        '
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(201, 22)
        Me.mnuPrint.Text = "Drucken"
        '
        'mnuPageSetup
        '
        Me.mnuPageSetup.Name = "mnuPageSetup"
        Me.mnuPageSetup.Size = New System.Drawing.Size(201, 22)
        Me.mnuPageSetup.Text = "Seite einrichten"
        '
        'mnuPagePreview
        '
        Me.mnuPagePreview.Name = "mnuPagePreview"
        Me.mnuPagePreview.Size = New System.Drawing.Size(201, 22)
        Me.mnuPagePreview.Text = "Seitenansicht"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(198, 6)
        '
        'mnuCloseWindow
        '
        Me.mnuCloseWindow.Name = "mnuCloseWindow"
        Me.mnuCloseWindow.Size = New System.Drawing.Size(201, 22)
        Me.mnuCloseWindow.Text = "schliessen"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRename, Me.mnuDelete, Me.mnuAdd, Me.mnuRefresh, Me.mnuProp, Me.mnuAddMed2, Me.mnuChangeTerm})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuEdit.Size = New System.Drawing.Size(69, 21)
        Me.mnuEdit.Text = "&Bearbeiten"
        '
        'mnuRename
        '
        Me.mnuRename.Enabled = False
        Me.mnuRename.Name = "mnuRename"
        Me.mnuRename.Size = New System.Drawing.Size(239, 22)
        Me.mnuRename.Text = "umbenennen"
        '
        'mnuDelete
        '
        Me.mnuDelete.Enabled = False
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(239, 22)
        Me.mnuDelete.Text = "Löschen"
        '
        'mnuAdd
        '
        Me.mnuAdd.Enabled = False
        Me.mnuAdd.Name = "mnuAdd"
        Me.mnuAdd.Size = New System.Drawing.Size(239, 22)
        Me.mnuAdd.Text = "Hinzufügen (F5)"
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Size = New System.Drawing.Size(239, 22)
        Me.mnuRefresh.Text = "aktualisieren"
        Me.mnuRefresh.Visible = False
        '
        'mnuProp
        '
        Me.mnuProp.Name = "mnuProp"
        Me.mnuProp.Size = New System.Drawing.Size(239, 22)
        Me.mnuProp.Text = "Eigenschaften"
        Me.mnuProp.Visible = False
        '
        'mnuAddMed2
        '
        Me.mnuAddMed2.Name = "mnuAddMed2"
        Me.mnuAddMed2.Size = New System.Drawing.Size(239, 22)
        Me.mnuAddMed2.Text = "Medikament hinzufügen"
        '
        'mnuChangeTerm
        '
        Me.mnuChangeTerm.Enabled = False
        Me.mnuChangeTerm.Name = "mnuChangeTerm"
        Me.mnuChangeTerm.Size = New System.Drawing.Size(239, 22)
        Me.mnuChangeTerm.Text = "Fachbegriff ändern/hinzufügen"
        '
        'mnuFavorites
        '
        Me.mnuFavorites.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFavAdd, Me.mnuFavAddFolder, Me.mnuSep})
        Me.mnuFavorites.Name = "mnuFavorites"
        Me.mnuFavorites.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuFavorites.Size = New System.Drawing.Size(62, 21)
        Me.mnuFavorites.Tag = ""
        Me.mnuFavorites.Text = "&Favoriten"
        '
        'mnuFavAdd
        '
        Me.mnuFavAdd.Name = "mnuFavAdd"
        Me.mnuFavAdd.Size = New System.Drawing.Size(174, 22)
        Me.mnuFavAdd.Text = "hinzufügen"
        '
        'mnuFavAddFolder
        '
        Me.mnuFavAddFolder.Name = "mnuFavAddFolder"
        Me.mnuFavAddFolder.Size = New System.Drawing.Size(174, 22)
        Me.mnuFavAddFolder.Text = "Ordner hinzufügen"
        '
        'mnuSep
        '
        Me.mnuSep.Name = "mnuSep"
        Me.mnuSep.Size = New System.Drawing.Size(171, 6)
        '
        'mnuWindows
        '
        Me.mnuWindows.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSymptome, Me.mnuImportText, Me.mnuInstances, Me.mnuShowParent})
        Me.mnuWindows.Name = "mnuWindows"
        Me.mnuWindows.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuWindows.Size = New System.Drawing.Size(51, 21)
        Me.mnuWindows.Text = "Fens&ter"
        '
        'mnuSymptome
        '
        Me.mnuSymptome.Name = "mnuSymptome"
        Me.mnuSymptome.Size = New System.Drawing.Size(158, 22)
        Me.mnuSymptome.Text = "Symptome"
        '
        'mnuImportText
        '
        Me.mnuImportText.Name = "mnuImportText"
        Me.mnuImportText.Size = New System.Drawing.Size(158, 22)
        Me.mnuImportText.Text = "Import Textfile"
        '
        'mnuInstances
        '
        Me.mnuInstances.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCloseAllInstances, Me.ToolStripMenuItem1})
        Me.mnuInstances.Name = "mnuInstances"
        Me.mnuInstances.Size = New System.Drawing.Size(158, 22)
        Me.mnuInstances.Text = "Instanzen"
        '
        'mnuCloseAllInstances
        '
        Me.mnuCloseAllInstances.Name = "mnuCloseAllInstances"
        Me.mnuCloseAllInstances.Size = New System.Drawing.Size(147, 22)
        Me.mnuCloseAllInstances.Text = "Alle schließen"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(144, 6)
        '
        'mnuShowParent
        '
        Me.mnuShowParent.Name = "mnuShowParent"
        Me.mnuShowParent.Size = New System.Drawing.Size(158, 22)
        Me.mnuShowParent.Text = "Parent anzeigen"
        '
        'mnuSearch
        '
        Me.mnuSearch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSearchText, Me.mnuSearch2})
        Me.mnuSearch.Name = "mnuSearch"
        Me.mnuSearch.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuSearch.Size = New System.Drawing.Size(45, 21)
        Me.mnuSearch.Text = "&Suche"
        '
        'mnuSearchText
        '
        Me.mnuSearchText.Name = "mnuSearchText"
        Me.mnuSearchText.Size = New System.Drawing.Size(128, 22)
        Me.mnuSearchText.Text = "TextSuche"
        '
        'mnuSearch2
        '
        Me.mnuSearch2.Name = "mnuSearch2"
        Me.mnuSearch2.Size = New System.Drawing.Size(128, 22)
        Me.mnuSearch2.Text = "Suche2"
        '
        'mnuSettings
        '
        Me.mnuSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSettingsVgl, Me.SpracheToolStripMenuItem, Me.mnudbDefault, Me.mnuAutoSelectSymptoms})
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuSettings.Size = New System.Drawing.Size(84, 21)
        Me.mnuSettings.Text = "&Einstellungen"
        '
        'mnuSettingsVgl
        '
        Me.mnuSettingsVgl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSettingsVglFast, Me.mnuSettingsVglSlow})
        Me.mnuSettingsVgl.Name = "mnuSettingsVgl"
        Me.mnuSettingsVgl.Size = New System.Drawing.Size(243, 22)
        Me.mnuSettingsVgl.Text = "Vergleichmedikamente"
        '
        'mnuSettingsVglFast
        '
        Me.mnuSettingsVglFast.Name = "mnuSettingsVglFast"
        Me.mnuSettingsVglFast.Size = New System.Drawing.Size(164, 22)
        Me.mnuSettingsVglFast.Text = "schnell (weniger)"
        '
        'mnuSettingsVglSlow
        '
        Me.mnuSettingsVglSlow.Checked = True
        Me.mnuSettingsVglSlow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuSettingsVglSlow.Name = "mnuSettingsVglSlow"
        Me.mnuSettingsVglSlow.Size = New System.Drawing.Size(164, 22)
        Me.mnuSettingsVglSlow.Text = "langsam (viele)"
        '
        'SpracheToolStripMenuItem
        '
        Me.SpracheToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLangGerman, Me.mnuLangEnglish, Me.mnuLangNewLanguage})
        Me.SpracheToolStripMenuItem.Name = "SpracheToolStripMenuItem"
        Me.SpracheToolStripMenuItem.Size = New System.Drawing.Size(243, 22)
        Me.SpracheToolStripMenuItem.Text = "Sprache"
        '
        'mnuLangGerman
        '
        Me.mnuLangGerman.Name = "mnuLangGerman"
        Me.mnuLangGerman.Size = New System.Drawing.Size(147, 22)
        Me.mnuLangGerman.Tag = "Deutsch"
        Me.mnuLangGerman.Text = "Deutsch"
        '
        'mnuLangEnglish
        '
        Me.mnuLangEnglish.Name = "mnuLangEnglish"
        Me.mnuLangEnglish.Size = New System.Drawing.Size(147, 22)
        Me.mnuLangEnglish.Tag = "English"
        Me.mnuLangEnglish.Text = "English"
        '
        'mnuLangNewLanguage
        '
        Me.mnuLangNewLanguage.Name = "mnuLangNewLanguage"
        Me.mnuLangNewLanguage.Size = New System.Drawing.Size(147, 22)
        Me.mnuLangNewLanguage.Tag = "New Language"
        Me.mnuLangNewLanguage.Text = "Neue Sprache"
        '
        'mnudbDefault
        '
        Me.mnudbDefault.Name = "mnudbDefault"
        Me.mnudbDefault.Size = New System.Drawing.Size(243, 22)
        Me.mnudbDefault.Text = "Datenbank als Default speichern"
        '
        'mnuAutoSelectSymptoms
        '
        Me.mnuAutoSelectSymptoms.CheckOnClick = True
        Me.mnuAutoSelectSymptoms.Name = "mnuAutoSelectSymptoms"
        Me.mnuAutoSelectSymptoms.Size = New System.Drawing.Size(243, 22)
        Me.mnuAutoSelectSymptoms.Text = "Autoselect Symptome"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout, Me.LogAnzeigenToolStripMenuItem, Me.mnuHelpShow})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.mnuHelp.Size = New System.Drawing.Size(38, 21)
        Me.mnuHelp.Text = "Hilfe"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(144, 22)
        Me.mnuAbout.Text = "About"
        '
        'LogAnzeigenToolStripMenuItem
        '
        Me.LogAnzeigenToolStripMenuItem.Name = "LogAnzeigenToolStripMenuItem"
        Me.LogAnzeigenToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.LogAnzeigenToolStripMenuItem.Text = "Log anzeigen"
        '
        'mnuHelpShow
        '
        Me.mnuHelpShow.Name = "mnuHelpShow"
        Me.mnuHelpShow.Size = New System.Drawing.Size(144, 22)
        Me.mnuHelpShow.Text = "Hilfe"
        '
        'cmnuFav
        '
        Me.cmnuFav.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnuFavRename, Me.cmnuFavdelete})
        Me.cmnuFav.Name = "cmnuFav"
        Me.cmnuFav.Size = New System.Drawing.Size(146, 48)
        Me.cmnuFav.Text = "cmnuFav"
        '
        'cmnuFavRename
        '
        Me.cmnuFavRename.Name = "cmnuFavRename"
        Me.cmnuFavRename.Size = New System.Drawing.Size(145, 22)
        Me.cmnuFavRename.Text = "umbenennen"
        '
        'cmnuFavdelete
        '
        Me.cmnuFavdelete.Name = "cmnuFavdelete"
        Me.cmnuFavdelete.Size = New System.Drawing.Size(145, 22)
        Me.cmnuFavdelete.Text = "löschen"
        '
        'cdlg1Open
        '
        Me.cdlg1Open.Filter = "Datenbanken (*.sqlite)|*.sqlite|Alle Dateien(*.*)|*.*"
        '
        'IL
        '
        Me.IL.ImageStream = CType(resources.GetObject("IL.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IL.TransparentColor = System.Drawing.Color.Transparent
        Me.IL.Images.SetKeyName(0, "0")
        Me.IL.Images.SetKeyName(1, "1")
        Me.IL.Images.SetKeyName(2, "2")
        Me.IL.Images.SetKeyName(3, "3")
        Me.IL.Images.SetKeyName(4, "4")
        Me.IL.Images.SetKeyName(5, "5")
        Me.IL.Images.SetKeyName(6, "6")
        Me.IL.Images.SetKeyName(7, "7")
        Me.IL.Images.SetKeyName(8, "8")
        Me.IL.Images.SetKeyName(9, "9")
        Me.IL.Images.SetKeyName(10, "10")
        '
        'tvMed
        '
        Me.tvMed.AllowDrop = True
        Me.tvMed.CausesValidation = False
        Me.tvMed.HideSelection = False
        Me.tvMed.ImageIndex = 0
        Me.tvMed.ImageList = Me.IL
        Me.tvMed.LabelEdit = True
        Me.tvMed.Location = New System.Drawing.Point(0, 27)
        Me.tvMed.Name = "tvMed"
        TreeNode1.ContextMenuStrip = Me.mnuC
        TreeNode1.Name = "Knoten0"
        TreeNode1.Text = "Knoten0"
        Me.tvMed.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode1})
        Me.tvMed.SelectedImageIndex = 9
        Me.tvMed.ShowNodeToolTips = True
        Me.tvMed.Size = New System.Drawing.Size(325, 369)
        Me.tvMed.TabIndex = 0
        '
        'Help
        '
        Me.Help.HelpNamespace = "Nordevel.Net.T.chm"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.Document = Me.PrintDocument1
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'PageSetupDialog1
        '
        Me.PageSetupDialog1.Document = Me.PrintDocument1
        '
        'TimerHover
        '
        Me.TimerHover.Interval = 500
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(401, 453)
        Me.ContextMenuStrip = Me.mnuC
        Me.Controls.Add(Me.mnuMain)
        Me.Controls.Add(Me.tvMed)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpButton = True
        Me.Help.SetHelpKeyword(Me, "Main")
        Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Help.SetHelpString(Me, "Main")
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(11, 57)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = Me.ClassName
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Help.SetShowHelp(Me, True)
        Me.Text = "Main"
        Me.mnuC.ResumeLayout(False)
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.cmnuFav.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
