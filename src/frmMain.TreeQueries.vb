' Loads the medication tree `tvMed` from a SQL query, an ID array or a collection of `Med`
' objects, and exposes some form state through read-only properties. The array and collection
' paths turn their IDs into an OR-joined filter string for `initTreeviewT`, while the SQL path
' hands its rows to `InitTreeBydt`. Each entry point writes its progress to `gStatus`, and the
' array and collection loops stop early once `mCancel` is set. `Option Compare Text` makes string
' comparisons here case-insensitive.
Option Compare Text

Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Drawing

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Vom Windows Form-Designer generierter Code"

    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

    End Sub

    'Timer
#End Region

    Private WithEvents colMenus As clscolMenus
    Private WithEvents _frmSymptome As frmSymptome

    Friend ReadOnly Property lFilterExpression() As String
        Get
            Return _FilterExPression
        End Get
    End Property

    Friend ReadOnly Property lfrmSymptome() As frmSymptome
        Get
            Return _frmSymptome
        End Get
    End Property

    Protected Property ParentFrmMain() As frmMain
        Get
            Return _Parent
        End Get
        Set(ByVal value As frmMain)
            _Parent = value
        End Set
    End Property

    Public ReadOnly Property SelectedNode() As System.Windows.Forms.TreeNode
        Get
            Return mSelNode
        End Get
    End Property

    Public ReadOnly Property lclsDBRep() As clsDBRep
        Get
            Return _clsdbRep
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the tree from the stored filter. Only an empty filter gets the "NAME ASC" sort; a
    ''' non-empty filter is passed with no sort.
    ''' </summary>
    Friend Sub InitTreeByLastNewQuery()
        If _FilterExPression <> "" Then
            initTreeviewT(tvMed, True, "", _FilterExPression, "", True, False, False)
        Else
            initTreeviewT(tvMed, True, "", _FilterExPression, "NAME ASC", True, False, False)
        End If
    End Sub

    ''' <summary>
    ''' An empty result shows a message and returns without changing the tree. Any error, including
    ''' one from `InitTreeBydt`, is rethrown as an ApplicationException with the original as its
    ''' inner exception.
    ''' </summary>
    Public Sub InitTreeBySQL(ByRef QueryMed As String, Optional ByVal DontSelectSymptoms As Boolean = False, Optional ByVal NewQuery As Boolean = False, Optional ByVal AddToLastNewQuery As Boolean = False)
        gStatus = "frmMain.InitTreeBySQL Start Query: " & QueryMed
        Dim dt As DataTable
        Try
            dt = _clsdbRep.GetDataTable(QueryMed, Nothing)
            If dt.Rows.Count = 0 Then
                MsgBox(GetLang("NoDataFound", "Keine Daten gefunden!", "general"))
                Exit Sub
            End If
            InitTreeBydt(dt, DontSelectSymptoms, NewQuery, AddToLastNewQuery)
        Catch ex As Exception
            Throw New ApplicationException("frmMain.InitTreeBySQL Error!", ex)
        End Try
    End Sub

    Public Sub InitTreeByArr(ByRef arrMeds() As Integer, Optional ByVal DontSelectSymptoms As Boolean = False)
        gStatus = "frmMain.InitTreeByArr Start"
        Dim bFirst As Boolean
        Dim i, iUpper, iLower, iID As Integer
        Dim sFilter As String = ""
        bFirst = True
        Dim tv As TreeView = tvMed
        Try
            ' `LBound`/`UBound` throw when the array is Nothing; that error is replaced without
            ' keeping the original exception.
            iLower = LBound(arrMeds, 1)
            iUpper = UBound(arrMeds, 1)
        Catch ex As Exception
            Throw New ApplicationException("frmMain.InitTreeByArr Array Invalid!")
        End Try
        ' For example, {3, 7} builds "ID = 3 OR ID = 7". An empty array skips the loop, so an
        ' empty filter is passed on.
        For i = iLower To iUpper
            iID = arrMeds(i)
            If bFirst Then
                sFilter = "ID = " & CStr(iID)
            Else
                sFilter = sFilter & " OR ID = " & CStr(iID)
            End If
            bFirst = False
            ' The check comes after the current ID is appended, so a cancel keeps the IDs read so
            ' far and the tree is still loaded with that partial filter.
            If mCancel Then
                Exit For
            End If
        Next
        initTreeviewT(tv, False, "", sFilter, "", DontSelectSymptoms, False, False)
    End Sub

    Public Sub InitTreeByCol(ByRef colMed As Collection, Optional ByVal DontSelectSymptoms As Boolean = False)
        gStatus = "frmMain.InitTreeByCol Start"
        Dim bFirst As Boolean
        Dim i, iCount, iStart As Integer
        Dim oMed As Med
        Dim iID As Integer
        Dim sFilter As String = ""
        Dim tv As TreeView = tvMed
        ' The VB `Collection` is 1-based, so an empty collection fails this check and throws
        ' before any filter is built.
        iStart = 1
        iCount = colMed.Count
        If iCount < iStart Then
            Throw New ApplicationException("frmMain.InitTreeByColCollection contains no Data  ")
        End If
        bFirst = True
        For i = iStart To iCount
            ' An item that is not a `Med` makes this cast throw.
            oMed = CType(colMed(i), Med)
            iID = oMed.ID
            If bFirst Then
                sFilter = "ID = " & CStr(iID)
            Else
                sFilter = sFilter & " OR ID = " & CStr(iID)
            End If
            bFirst = False
            If mCancel Then
                Exit For
            End If
        Next
        initTreeviewT(tv, False, "", sFilter, "", DontSelectSymptoms, False, False)
    End Sub

End Class
