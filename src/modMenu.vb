''' <summary>
''' Carries favourite, folder and medicine rows, a display name and a folder flag on a
''' ToolStripMenuItem by storing them as one mnuProps value in its Tag, and copies them back into a
''' clsMenu.
''' </summary>
Module modMenu
    Public Structure mnuProps
        Public FavRow As dsRep.FavoritesRow
        Public FolderRow As dsRep.FavFolderRow
        Public MedRow As dsRep.MedikamenteRow
        Public sName As String
        Public isFolder As Boolean
    End Structure
    ''' <summary>
    ''' A Tag holding anything other than mnuProps, including Nothing, leaves the clsMenu unchanged.
    ''' </summary>
    Public Sub CopyMnuStripToClsMenu(ByRef m As clsMenu)
        Dim mProp As mnuProps
        If TypeOf (m.mToolStripMenuITem.Tag) Is mnuProps Then
            mProp = CType(m.mToolStripMenuITem.Tag, mnuProps)
            m.isFolder = mProp.isFolder
            m.FavRow = mProp.FavRow
            m.FolderRow = mProp.FolderRow
            m.MedRow = mProp.MedRow
            m.sName = mProp.sName
        End If
    End Sub

    Public Sub CopyClsMenuPropsToTSMI(ByRef m As ToolStripMenuItem, ByRef FavRow As dsRep.FavoritesRow, ByRef FolderRow As dsRep.FavFolderRow, ByRef MedRow As dsRep.MedikamenteRow, ByVal sName As String, ByVal isFolder As Boolean)
        Dim mProp As mnuProps
        mProp.FavRow = FavRow
        mProp.FolderRow = FolderRow
        mProp.MedRow = MedRow
        mProp.sName = sName
        mProp.isFolder = isFolder
        ' The structure is boxed into Tag as a copy.
        m.Tag = mProp
    End Sub

End Module
