' Declares the state of the main window: menu and context-menu items, a file-open dialog, print
' and page-setup dialogs, timers, an image list and a help provider, each held as a field. Most
' controls are declared WithEvents, so handler methods elsewhere in the class can attach to them
' with Handles clauses. Besides controls, the fields keep tree-node references for selection,
' dragging, clicking and hovering, an SQLite connection, query and filter strings, and references
' to several other forms. The constructor builds the controls through InitializeComponent, and
' Dispose releases the components container before handing off to the base form.
Imports System.XML
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Drawing
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Container for components that have no parent control; Dispose releases it, so anything added
    ''' to it is freed together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets a method in this class subscribe to a menu item's events with a Handles
    ''' clause instead of AddHandler.
    ''' </summary>
    Friend WithEvents mnuFileOpenDatabase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportDB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSymptome As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearch2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettingsVgl As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Declared Public and without WithEvents, so no Handles clause can bind to this dialog's
    ''' events, and code outside the class can reach it directly.
    ''' </summary>
    Public cdlg1Open As System.Windows.Forms.OpenFileDialog
    Friend WithEvents IL As System.Windows.Forms.ImageList
    Friend WithEvents mnuC As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuC_Rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuC_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuC_add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuC_Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuC_Properties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnudbDefault As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Two general timers plus TimerHover below, each a Windows Forms timer whose Tick events run
    ''' on the UI thread.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents LogAnzeigenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDelDB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveDB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddMed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help As System.Windows.Forms.HelpProvider
    Friend WithEvents mnuHelpShow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFav As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnuFavRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuFavdelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportDBMDB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents mnuPageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents mnuPagePreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertTestData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenNewWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInstances As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseAllInstances As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowParent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCloseWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpracheToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLangGerman As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLangEnglish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLangNewLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddMed2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportLang As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditLang As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoSelectSymptoms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerHover As System.Windows.Forms.Timer
    Friend WithEvents cmnuChangeTerm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeTerm As System.Windows.Forms.ToolStripMenuItem

    Private Const ClassName As String = "frmMain"

    Public Selected As Boolean

    ''' <summary>
    ''' Uses the DatabaseChangedEventHandler delegate type; callers subscribe with AddHandler, and
    ''' only code inside frmMain can raise it.
    ''' </summary>
    Public Event DatabaseChanged As DatabaseChangedEventHandler

    ''' <summary>
    ''' Created anew for each frmMain instance when it is constructed, so every window starts with
    ''' an empty collection of other frmMain windows.
    ''' </summary>
    Protected FrmsMain As New Collection(Of frmMain)
    Protected Number As Integer
    Protected CloseCanceled As Boolean

    Dim mDBPath As String

    Private _RootNode As System.Windows.Forms.TreeNode
    Private mSelNode As TreeNode
    Private DragedNode As TreeNode
    Private mHoverNode As TreeNode

    ''' <summary>
    ''' Connection from the System.Data.SQLite library; it is a disposable object, yet Dispose below
    ''' does not touch it.
    ''' </summary>
    Private mCon As System.Data.SQLite.SQLiteConnection
    Private Initialized As Boolean
    Private mCancel As Boolean

    Private mClickedNode As TreeNode
    Private _SelMenuFav As clsMenu
    Dim m_iScrollDir As SByte
    Private mHovercount As Integer
    ''' <summary>
    ''' Typed as frmMain, so a window can hold a reference to another main window of the same class.
    ''' </summary>
    Private _Parent As frmMain
    Friend _clsdbRep As clsDBRep
    ''' <summary>
    ''' One field per secondary form, with the same naming pattern as the fields that follow it;
    ''' each starts as Nothing until code assigns an instance.
    ''' </summary>
    Dim _frmAddLS As frmAddLS
    Dim _frmAddMed As frmAddMed
    Dim _frmAddSympt As frmAddSympt
    Dim _frmEditFav As frmEditFav
    Dim _frmImportDB As frmImportDB
    Private _FilterExPression As String
    Private _lastMouseLocation As Point
    Dim _frmImportDBMDB As frmImportDBMDB
    Dim _frmImportText As frmImportText
    Dim _frmSearch As frmSearch
    Dim _frmSearch2 As frmSearch2
    Dim _frmSearchText As frmSearchText
    Dim _frmSRLSS As frmSRLSS
    Private _qryLeit As String
    Private _qrySympt As String

    ''' <summary>
    ''' InitializeComponent has to run first, because every WithEvents field above stays Nothing
    ''' until it has created and wired the controls.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, not during finalization, so managed
        ' components are released only then. The Nothing check covers a form whose container was
        ' never created.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run even when components is Nothing, since it releases the form's
        ' window handle and its child controls.
        MyBase.Dispose(Disposing)
    End Sub

End Class
