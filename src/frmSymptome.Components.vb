Option Compare Text

#Region "Imports"

Imports Nordevel.net.ExportKarteiHTML
Imports Nordevel.net.T.SQLITE.clsMapping
Imports Nordevel.net.T
Imports System.Data.SQLite

#End Region

Partial Friend Class frmSymptome
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Kann mit dem Windows Form-Designer modifiziert werden.
    'Die Verwendung des Code-Editors ist nicht zulässig.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSymptome))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tvSympt = New System.Windows.Forms.TreeView
        Me.IL = New System.Windows.Forms.ImageList(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRename = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeTerm = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQueryOn = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoselect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoSelectWide = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoSelectNarrow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQueryMode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQueryModeWide = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQueryModeNarrow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoQuery = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoQueryAnd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoQueryOr = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuerySearch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuerySearchOr = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQueryEditSQL = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuerySympt = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDBUtil = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelDblLS = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelDblSympt = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSearchReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.CMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CMenu_Add = New System.Windows.Forms.ToolStripMenuItem
        Me.Cmenu_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.CMenu_Rename = New System.Windows.Forms.ToolStripMenuItem
        Me.CMenu_Refresh = New System.Windows.Forms.ToolStripMenuItem
        Me.Help = New System.Windows.Forms.HelpProvider
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerHover = New System.Windows.Forms.Timer(Me.components)
        Me.cmnuChangeTerm = New System.Windows.Forms.ToolStripMenuItem
        Me.MainMenu1.SuspendLayout()
        Me.CMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'tvSympt
        '
        Me.tvSympt.AllowDrop = True
        Me.tvSympt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvSympt.HideSelection = False
        Me.tvSympt.ImageIndex = 2
        Me.tvSympt.ImageList = Me.IL
        Me.tvSympt.LabelEdit = True
        Me.tvSympt.Location = New System.Drawing.Point(24, 56)
        Me.tvSympt.Name = "tvSympt"
        Me.tvSympt.SelectedImageIndex = 9
        Me.tvSympt.Size = New System.Drawing.Size(257, 297)
        Me.tvSympt.TabIndex = 0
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
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit, Me.mnuQuery, Me.mnuDBUtil})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(397, 24)
        Me.MainMenu1.TabIndex = 1
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdd, Me.mnuDelete, Me.mnuRename, Me.mnuRefresh, Me.mnuChangeTerm})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(71, 20)
        Me.mnuEdit.Text = "&Bearbeiten"
        '
        'mnuAdd
        '
        Me.mnuAdd.Name = "mnuAdd"
        Me.mnuAdd.Size = New System.Drawing.Size(234, 22)
        Me.mnuAdd.Text = "&Hinzufügen (F5)"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(234, 22)
        Me.mnuDelete.Text = "Löschen"
        '
        'mnuRename
        '
        Me.mnuRename.Name = "mnuRename"
        Me.mnuRename.Size = New System.Drawing.Size(234, 22)
        Me.mnuRename.Text = "umbenennen"
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.Size = New System.Drawing.Size(234, 22)
        Me.mnuRefresh.Text = "aktualisieren"
        '
        'mnuChangeTerm
        '
        Me.mnuChangeTerm.Enabled = False
        Me.mnuChangeTerm.Name = "mnuChangeTerm"
        Me.mnuChangeTerm.Size = New System.Drawing.Size(234, 22)
        Me.mnuChangeTerm.Text = "Fachbegriff ändern/hinzufügen"
        '
        'mnuQuery
        '
        Me.mnuQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQueryOn, Me.mnuAutoselect, Me.mnuQueryMode, Me.mnuAutoQuery, Me.mnuQuerySearch, Me.mnuQuerySearchOr, Me.mnuQueryEditSQL, Me.mnuQuerySympt})
        Me.mnuQuery.Name = "mnuQuery"
        Me.mnuQuery.Size = New System.Drawing.Size(64, 20)
        Me.mnuQuery.Text = "Abfragen"
        '
        'mnuQueryOn
        '
        Me.mnuQueryOn.CheckOnClick = True
        Me.mnuQueryOn.Name = "mnuQueryOn"
        Me.mnuQueryOn.Size = New System.Drawing.Size(283, 22)
        Me.mnuQueryOn.Text = "Ein"
        '
        'mnuAutoselect
        '
        Me.mnuAutoselect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoSelectWide, Me.mnuAutoSelectNarrow})
        Me.mnuAutoselect.Name = "mnuAutoselect"
        Me.mnuAutoselect.Size = New System.Drawing.Size(283, 22)
        Me.mnuAutoselect.Text = "Automatische Selektion"
        '
        'mnuAutoSelectWide
        '
        Me.mnuAutoSelectWide.CheckOnClick = True
        Me.mnuAutoSelectWide.Name = "mnuAutoSelectWide"
        Me.mnuAutoSelectWide.Size = New System.Drawing.Size(105, 22)
        Me.mnuAutoSelectWide.Text = "weit"
        '
        'mnuAutoSelectNarrow
        '
        Me.mnuAutoSelectNarrow.CheckOnClick = True
        Me.mnuAutoSelectNarrow.Name = "mnuAutoSelectNarrow"
        Me.mnuAutoSelectNarrow.Size = New System.Drawing.Size(105, 22)
        Me.mnuAutoSelectNarrow.Text = "eng"
        '
        'mnuQueryMode
        '
        Me.mnuQueryMode.CheckOnClick = True
        Me.mnuQueryMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuQueryModeWide, Me.mnuQueryModeNarrow})
        Me.mnuQueryMode.Name = "mnuQueryMode"
        Me.mnuQueryMode.Size = New System.Drawing.Size(283, 22)
        Me.mnuQueryMode.Text = "Abfragemodus"
        '
        'mnuQueryModeWide
        '
        Me.mnuQueryModeWide.CheckOnClick = True
        Me.mnuQueryModeWide.Name = "mnuQueryModeWide"
        Me.mnuQueryModeWide.Size = New System.Drawing.Size(105, 22)
        Me.mnuQueryModeWide.Text = "weit"
        '
        'mnuQueryModeNarrow
        '
        Me.mnuQueryModeNarrow.CheckOnClick = True
        Me.mnuQueryModeNarrow.Name = "mnuQueryModeNarrow"
        Me.mnuQueryModeNarrow.Size = New System.Drawing.Size(105, 22)
        Me.mnuQueryModeNarrow.Text = "eng"
        '
        'mnuAutoQuery
        '
        Me.mnuAutoQuery.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoQueryAnd, Me.mnuAutoQueryOr})
        Me.mnuAutoQuery.Name = "mnuAutoQuery"
        Me.mnuAutoQuery.Size = New System.Drawing.Size(283, 22)
        Me.mnuAutoQuery.Text = "Automatische Suche"
        '
        'mnuAutoQueryAnd
        '
        Me.mnuAutoQueryAnd.CheckOnClick = True
        Me.mnuAutoQueryAnd.Name = "mnuAutoQueryAnd"
        Me.mnuAutoQueryAnd.Size = New System.Drawing.Size(109, 22)
        Me.mnuAutoQueryAnd.Text = "Und"
        '
        'mnuAutoQueryOr
        '
        Me.mnuAutoQueryOr.CheckOnClick = True
        Me.mnuAutoQueryOr.Name = "mnuAutoQueryOr"
        Me.mnuAutoQueryOr.Size = New System.Drawing.Size(109, 22)
        Me.mnuAutoQueryOr.Text = "Oder"
        '
        'mnuQuerySearch
        '
        Me.mnuQuerySearch.Enabled = False
        Me.mnuQuerySearch.Name = "mnuQuerySearch"
        Me.mnuQuerySearch.Size = New System.Drawing.Size(283, 22)
        Me.mnuQuerySearch.Text = "Ausgewählte Symptome suchen_UND"
        '
        'mnuQuerySearchOr
        '
        Me.mnuQuerySearchOr.Enabled = False
        Me.mnuQuerySearchOr.Name = "mnuQuerySearchOr"
        Me.mnuQuerySearchOr.Size = New System.Drawing.Size(283, 22)
        Me.mnuQuerySearchOr.Text = "Ausgewählte Symptome suchen_ODER"
        '
        'mnuQueryEditSQL
        '
        Me.mnuQueryEditSQL.Enabled = False
        Me.mnuQueryEditSQL.Name = "mnuQueryEditSQL"
        Me.mnuQueryEditSQL.Size = New System.Drawing.Size(283, 22)
        Me.mnuQueryEditSQL.Text = "Ausgewählte Symptome suchen_Edit SQL"
        '
        'mnuQuerySympt
        '
        Me.mnuQuerySympt.Name = "mnuQuerySympt"
        Me.mnuQuerySympt.Size = New System.Drawing.Size(283, 22)
        Me.mnuQuerySympt.Text = "Symptome suchen"
        '
        'mnuDBUtil
        '
        Me.mnuDBUtil.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDelDblLS, Me.mnuDelDblSympt, Me.mnuSearchReplace})
        Me.mnuDBUtil.Name = "mnuDBUtil"
        Me.mnuDBUtil.Size = New System.Drawing.Size(66, 20)
        Me.mnuDBUtil.Text = "DBUtilities"
        '
        'mnuDelDblLS
        '
        Me.mnuDelDblLS.Name = "mnuDelDblLS"
        Me.mnuDelDblLS.Size = New System.Drawing.Size(236, 22)
        Me.mnuDelDblLS.Text = "Doppelte Leitsymptome löschen"
        '
        'mnuDelDblSympt
        '
        Me.mnuDelDblSympt.Name = "mnuDelDblSympt"
        Me.mnuDelDblSympt.Size = New System.Drawing.Size(236, 22)
        Me.mnuDelDblSympt.Text = "Doppelte Symptome löschen"
        '
        'mnuSearchReplace
        '
        Me.mnuSearchReplace.Name = "mnuSearchReplace"
        Me.mnuSearchReplace.Size = New System.Drawing.Size(236, 22)
        Me.mnuSearchReplace.Text = "Suchen und Ersetzen"
        '
        'CMenu
        '
        Me.CMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CMenu_Add, Me.Cmenu_Delete, Me.CMenu_Rename, Me.CMenu_Refresh, Me.cmnuChangeTerm})
        Me.CMenu.Name = "CMenu"
        Me.CMenu.Size = New System.Drawing.Size(235, 136)
        '
        'CMenu_Add
        '
        Me.CMenu_Add.Name = "CMenu_Add"
        Me.CMenu_Add.Size = New System.Drawing.Size(234, 22)
        Me.CMenu_Add.Text = "hinzufügen"
        '
        'Cmenu_Delete
        '
        Me.Cmenu_Delete.Name = "Cmenu_Delete"
        Me.Cmenu_Delete.Size = New System.Drawing.Size(234, 22)
        Me.Cmenu_Delete.Text = "löschen "
        '
        'CMenu_Rename
        '
        Me.CMenu_Rename.Name = "CMenu_Rename"
        Me.CMenu_Rename.Size = New System.Drawing.Size(234, 22)
        Me.CMenu_Rename.Text = "umbenennen"
        '
        'CMenu_Refresh
        '
        Me.CMenu_Refresh.Name = "CMenu_Refresh"
        Me.CMenu_Refresh.Size = New System.Drawing.Size(234, 22)
        Me.CMenu_Refresh.Text = "aktualisieren"
        '
        'Help
        '
        Me.Help.HelpNamespace = "Nordevel.Net.T.chm"
        '
        'Timer1
        '
        '
        'Timer2
        '
        '
        'TimerHover
        '
        Me.TimerHover.Interval = 500
        '
        'cmnuChangeTerm
        '
        Me.cmnuChangeTerm.Enabled = False
        Me.cmnuChangeTerm.Name = "cmnuChangeTerm"
        Me.cmnuChangeTerm.Size = New System.Drawing.Size(234, 22)
        Me.cmnuChangeTerm.Text = "Fachbegriff ändern/hinzufügen"
        '
        'frmSymptome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(397, 448)
        Me.ContextMenuStrip = Me.CMenu
        Me.Controls.Add(Me.tvSympt)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpButton = True
        Me.Help.SetHelpKeyword(Me, "Symptome")
        Me.Help.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.KeywordIndex)
        Me.Help.SetHelpString(Me, "Symptome")
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(9, 40)
        Me.Name = ClassName
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Help.SetShowHelp(Me, True)
        Me.Text = "Symptome"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.CMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Image list loaded from the form's resource stream, with keys "0" to "10" matching indexes 0
    ''' to 10; the tree shows image 2 for a node by default and image 9 once it is selected.
    ''' </summary>
    Public WithEvents IL As System.Windows.Forms.ImageList

#Region "Declarations"

#End Region

#Region "Properties"

    ''' <summary>
    ''' Write-only references: the caller hands over the related forms and this form only stores
    ''' them.
    ''' </summary>
    Friend WriteOnly Property lfrmSRLSS() As frmSRLSS
        Set(ByVal value As frmSRLSS)
            _frmSRLSS = value
        End Set
    End Property

    Friend WriteOnly Property lfrmSearch() As frmSearch
        Set(ByVal value As frmSearch)
            ' Each write replaces the stored reference outright, so the form keeps only the last
            ' one handed over.
            _frmSearch = value
        End Set
    End Property

    Friend WriteOnly Property lfrmAddSympt() As frmAddSympt
        Set(ByVal value As frmAddSympt)
            _frmAddSympt = value
        End Set
    End Property

    Friend WriteOnly Property lfrmAddLS() As frmAddLS
        Set(ByVal value As frmAddLS)
            _frmAddLS = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given with no check, so an empty or Nothing query passes through unchanged.
    ''' </summary>
    Friend Property QuerySympt() As String
        Get
            Return _QuerySympt
        End Get
        Set(ByVal value As String)
            _QuerySympt = value
        End Set
    End Property

    ''' <summary>
    ''' Works like QuerySympt but has its own backing field, so setting one query leaves the other
    ''' unchanged.
    ''' </summary>
    Friend Property QueryLeit() As String
        Get
            Return _QueryLeit
        End Get
        Set(ByVal value As String)
            _QueryLeit = value
        End Set
    End Property

    ''' <summary>
    ''' This setter is Public, while the other form references here are Friend, so it can also be
    ''' set from outside the assembly.
    ''' </summary>
    Public WriteOnly Property lfrmMain() As frmMain
        Set(ByVal value As frmMain)
            mfrmMain = value
        End Set
    End Property

    Friend ReadOnly Property lAutoSelect() As Boolean
        Get
            ' True when either auto-select mode is checked. Both items check independently on
            ' click, so both can be on at once, and this property does not tell them apart.
            Return mnuAutoSelectNarrow.Checked Or mnuAutoSelectWide.Checked
        End Get
    End Property

    ''' <summary>
    ''' Relabels the form for the current language and then picks the matching help file.
    ''' </summary>
    Friend Sub InitLang()
        ' InitializeComponent sets the help file to the base name, and the next line overwrites
        ' it. InitLang must therefore run after the form is built, or the designer value wins.
        modGlobal.InitLang(Me, 0)
        ' German ("Deutsch") uses the base help file Nordevel.Net.T.chm. Any other language inserts
        ' its name, e.g. "English" gives Nordevel.Net.T.English.chm, so a help file must exist
        ' under exactly that name.
        Help.HelpNamespace = "Nordevel.Net.T." & If(modGlobal.Language(True) = "Deutsch", "", modGlobal.Language(True) & ".") & "chm"
    End Sub

    ''' <summary>
    ''' The connection is supplied from outside and only stored here; the setter neither opens nor
    ''' checks it.
    ''' </summary>
    Public WriteOnly Property Connection() As SQLiteConnection
        Set(ByVal value As SQLiteConnection)
            ' Setting it again only replaces the stored reference in mCon.
            mCon = value
        End Set
    End Property

#End Region

End Class
