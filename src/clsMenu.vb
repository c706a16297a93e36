''' <summary>
''' One entry of the favourites menu. It wraps a ToolStripMenuItem; the entry's state is kept in
''' the item's Tag as modMenu.mnuProps and copied into the fields when the entry is created.
''' </summary>
Public Class clsMenu

    Private mcolMenus As clscolMenus
    Public mToolStripMenuITem As ToolStripMenuItem

    Public isFolder As Boolean
    Public FavRow As dsRep.FavoritesRow
    Public FolderRow As dsRep.FavFolderRow
    Public MedRow As dsRep.MedikamenteRow
    Public sName As String

    Public Sub New(ByVal colMenus As clscolMenus, ByVal TSMI As ToolStripMenuItem)
        mcolMenus = colMenus
        mToolStripMenuITem = TSMI
        ' An item without mnuProps in its Tag (e.g. the top-level mnuFavorites) keeps the defaults.
        If TSMI IsNot Nothing Then CopyMnuStripToClsMenu(Me)
    End Sub

    Public Property Caption() As String
        Get
            Return mToolStripMenuITem.Text
        End Get
        Set(ByVal Value As String)
            mToolStripMenuITem.Text = Value
        End Set
    End Property

    Public Function addMenu(ByVal Name As String, _
                            ByVal FavRow As dsRep.FavoritesRow, _
                            ByVal FolderRow As dsRep.FavFolderRow, _
                            ByVal MedRow As dsRep.MedikamenteRow, _
                            Optional ByVal Key As String = "", _
                            Optional ByVal ImgKey As Integer = -1) As clsMenu
        Return mcolMenus.InsertMenu(Me, Name, FavRow, FolderRow, MedRow, Key, False, False, ImgKey)
    End Function

    Public Function InsertSubMenu(ByVal Name As String, _
                                  ByVal FavRow As dsRep.FavoritesRow, _
                                  ByVal FolderRow As dsRep.FavFolderRow, _
                                  ByVal MedRow As dsRep.MedikamenteRow, _
                                  Optional ByVal Key As String = "", _
                                  Optional ByVal ImgKey As Integer = -1) As clsMenu
        Return mcolMenus.InsertSubMenu(Me, Name, FavRow, FolderRow, MedRow, Key, ImgKey)
    End Function

    Public Sub InsertBreak()
        mcolMenus.InsertMenu(Me, "", Nothing, Nothing, Nothing, "", False, True)
    End Sub

    ''' <summary>
    ''' Takes the item out of the menu that holds it.
    ''' </summary>
    Public Sub Remove()
        mToolStripMenuITem.Owner.Items.Remove(mToolStripMenuITem)
    End Sub

End Class
