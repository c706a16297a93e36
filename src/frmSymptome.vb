' Declares the designer-side half of a Windows Forms form built around a tree view, with its menu
' strip, context menu, three timers, a tooltip and a help provider, plus the form-wide state the
' rest of the class works with. Controls declared WithEvents can be bound to handlers through
' Handles clauses. The state fields hold a SQLite connection, a database helper instance,
' references to related dialog forms, typed collections of dataset rows and a Hashtable.
' Construction runs InitializeComponent, and disposal releases the component container before
' handing off to the base form.
#Region "Imports"
Imports System.Threading
Imports System.Collections
Imports Nordevel.net.T.SQLITE.LS
#End Region

''' <summary>
''' Form to manage symptoms and levels
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmSymptome
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Unlike the menu items below, it is not declared WithEvents, so no Handles clause can attach
    ''' to its events.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Public is capped by the Friend class, so these menu fields are reachable from anywhere in
    ''' the assembly but not from outside it.
    ''' </summary>
    Public WithEvents mnuAdd As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRename As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRefresh As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuQueryOn As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuQuerySearch As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuQuerySearchOr As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuQueryEditSQL As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuQuerySympt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuQuery As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDelDblLS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDelDblSympt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSearchReplace As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDBUtil As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents tvSympt As System.Windows.Forms.TreeView
    Friend WithEvents CMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CMenu_Add As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Cmenu_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMenu_Rename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CMenu_Refresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Help As System.Windows.Forms.HelpProvider
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents mnuAutoselect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQueryMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQueryModeWide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuQueryModeNarrow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoSelectWide As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoSelectNarrow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoQuery As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoQueryAnd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoQueryOr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerHover As System.Windows.Forms.Timer
    Friend WithEvents mnuChangeTerm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnuChangeTerm As System.Windows.Forms.ToolStripMenuItem

#Region "Declaration Variables Module wide"
    Friend bActivated As Boolean
    Private Const ClassName As String = "frmSymptome"
    Private mCon As System.Data.SQLite.SQLiteConnection

    Private mSelNode As TreeNode
    Friend DragedNode As TreeNode

    'TreeNode which will be colored if hover event is called
    'To negate hover event call use mhovercount variable
    Private mHoverNode As TreeNode
    Private mfrmMain As frmMain

    'Scroll direction (needed for autoscrolling in treeview if dragging node)
    Private m_iScrollDir As System.SByte
    Private mHovercount As Integer

    'Declarations for database helper instance
    'This class handles all interface with the database
    Friend _clsdbRep As clsDBRep

    Private _frmAddLS As frmAddLS
    Private _frmAddSympt As frmAddSympt
    Private _frmSearch As frmSearch
    Private _frmSRLSS As frmSRLSS
    Dim _QueryLeit As String
    Dim _QuerySympt As String
    ''' <summary>
    ''' The collections and the Hashtable are created by field initializers, which run before the
    ''' constructor body calls InitializeComponent, so they are never Nothing on a fresh instance.
    ''' </summary>
    Dim _colSelSympt As New Collections.ObjectModel.Collection(Of dsRep.SymptomeRow)
    Dim _colCheckedSympt As New Collections.ObjectModel.Collection(Of dsRep.SymptomeRow)
    ''' <summary>
    ''' Non-generic, so keys and values are typed Object and need casting when read.
    ''' </summary>
    Dim _colCheckedNodes As New Hashtable
    Dim _colSelLS As New Collections.ObjectModel.Collection(Of dsRep.LeitsymptomeRow)
    Dim _colCheckedLS As New Collections.ObjectModel.Collection(Of dsRep.LeitsymptomeRow)
    ''' <summary>
    ''' These TreeNode fields start as Nothing until assigned.
    ''' </summary>
    Dim _RootNode As TreeNode
    Dim _LSNode As TreeNode
    Dim _SymptNode As TreeNode
    ''' <summary>
    ''' Both flags default to False on a new instance.
    ''' </summary>
    Friend Selected As Boolean
    Friend Initializing As Boolean
    'Holds Last positon of Mouse when dragging to determine direction(up down)
    'while in dragover event
    Private _lastMouseLocation As Point

#End Region

    ''' <summary>
    ''' The attribute makes the debugger step over this constructor as non-user code.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only for an explicit Dispose call, not during finalization; components
        ' stays Nothing when the designer added no container-tracked components, hence the check.
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases so the base form releases its own resources even when components was
        ' Nothing.
        MyBase.Dispose(Disposing)
    End Sub

End Class
