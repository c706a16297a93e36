''' <summary>
''' Wraps a MenuStrip so that favorites and folders can be added as menu items and their clicks
''' reported as events. InsertMenu places each new item relative to an existing clsMenu and wires
''' the item's Click, MouseDown and MouseUp handlers to this instance. InsertSubMenu does the same
''' but marks the new item as a folder. A click on an item whose Tag is an mnuProps raises
''' Menuselect, and a right button press raises MenuContextMenu with the mouse position. Items looks
''' up top-level entries by key or index and returns each one wrapped in a new clsMenu.
''' </summary>
Public Class clscolMenus

    ''' <summary>
    ''' Declared WithEvents so that the ItemClicked and MouseClick handlers below follow the strip
    ''' the constructor receives.
    ''' </summary>
    Friend WithEvents MS As MenuStrip

    Public Sub New(ByRef MStrip As MenuStrip)
        MS = MStrip
    End Sub


    ''' <summary>
    ''' Raised from mnuFav_MouseDown on a right button press, carrying the item and the mouse
    ''' location that MouseDown reports.
    ''' </summary>
    Public Event MenuContextMenu(ByRef Sender As Object, ByRef e As MenuContextEventArgs)
    ''' <summary>
    ''' Raised by mnuFav_Click and MS_ItemClicked, and only for items whose Tag is an mnuProps.
    ''' </summary>
    Public Event Menuselect(ByRef Sender As Object, ByRef e As MenuSelectEventArgs)


    Public Function InsertMenu(ByRef m As clsMenu, _
                                 ByVal Name As String, _
                                 ByRef FavRow As dsRep.FavoritesRow, _
                                 ByRef FolderRow As dsRep.FavFolderRow, _
                                 ByRef MedRow As dsRep.MedikamenteRow, _
                                Optional ByVal Key As String = "", _
                                Optional ByVal isFolder As Boolean = False, _
                                Optional ByVal isSeparator As Boolean = False, _
                      Optional ByRef ImgKey As Integer = -1 _
                                 ) As clsMenu

        '    Name -> The new Items name

        Dim myParent As ToolStripMenuItem
        Dim [mybase] As ToolStripMenuItem
        Dim myItems As ToolStripItemCollection

        ' A folder, or an entry that already has children, takes the new item as a child. A plain
        ' entry gets a sibling in its own owner's item list.
        If m.isFolder Or m.mToolStripMenuITem.HasDropDownItems Then
            myParent = m.mToolStripMenuITem
            myItems = myParent.DropDownItems
        Else
            myParent = DirectCast(m.mToolStripMenuITem.OwnerItem, ToolStripMenuItem)
            myItems = m.mToolStripMenuITem.Owner.Items
        End If

        ' A separator is added to the chosen list but is not wrapped, so callers get Nothing back
        ' and cannot insert further items relative to it.
        If isSeparator Then
            myItems.Add(New ToolStripSeparator)
            Return Nothing
        Else
            [mybase] = myItems.Add(Name)
            ' The image list is set on the owning strip only when it has none, and later items
            ' reuse it. ImgKey is an Integer assigned to the string property ImageKey, so an
            ' ImgKey of 3 becomes the key "3".
            If [mybase].Owner.ImageList Is Nothing Then [mybase].Owner.ImageList = frmMain.IL
            If ImgKey >= 0 Then [mybase].ImageKey = ImgKey
            AddHandler [mybase].Click, AddressOf mnuFav_Click
            AddHandler [mybase].MouseDown, AddressOf mnuFav_MouseDown
            AddHandler [mybase].MouseUp, AddressOf mnuFav_MouseUp
            ' Because of OrElse, this test is false only for keys that start with "fldrAddFAv".
            ' Every other key gets a tooltip, including the empty default.
            If Not Key.StartsWith("fldrAddFAv") OrElse Key.StartsWith("fldrAddFldr") Then
                If Not isFolder Then
                    [mybase].ToolTipText = GetLang("RightClickDelete", "Rechts-Click zum löschen", "clscolMenus")
                Else
                    [mybase].ToolTipText = GetLang("RightClickEdit", "Recht-Click zum editieren", "clscolMenus")
                End If
            End If

            ' The favorite, folder and medication rows reach the item only through this call.
            ' InsertMenu keeps no other reference to them.
            CopyClsMenuPropsToTSMI([mybase], FavRow, FolderRow, MedRow, Key, isFolder)

            ' Each call creates a new wrapper around the strip item that was just added.
            Return New clsMenu(Me, [mybase])
        End If
    End Function

    Public Function InsertSubMenu(ByVal m As clsMenu, _
                                 ByVal Name As String, _
                                 ByRef FavRow As dsRep.FavoritesRow, _
                                 ByRef FolderRow As dsRep.FavFolderRow, _
                                 ByRef MedRow As dsRep.MedikamenteRow, _
                                Optional ByVal Key As String = "", _
                      Optional ByRef imgKey As Integer = -1 _
                                 ) As clsMenu
        ' Fixes isFolder to True and isSeparator to False, so the new item counts as a folder and
        ' the caller always gets a wrapper back.
        Return InsertMenu(m, Name, FavRow, FolderRow, MedRow, Key, True, False, imgKey)
    End Function


    Public Function Items(ByRef varKey As String) As clsMenu

        ' returns a single Items object
        '
        ' Parameters:
        '   varKey -> pass the colMenus values' Key parameter
        Dim o As ToolStripMenuItem ' the returning Items object
        Dim p As mnuProps

        ' ContainsKey matches the Name of top-level items only. Nested drop-down items are never
        ' found here.
        Try
            If MS.Items.ContainsKey(varKey) Then
                Return New clsMenu(Me, DirectCast(MS.Items.Item(varKey), ToolStripMenuItem))
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        Finally
            ' The Finally block runs after either Return above. When the result is still Nothing,
            ' it scans the top-level items. An item tagged with an mnuProps matches on its sName,
            ' and any other item matches on a non-empty Name. The first match is assigned to the
            ' function's return variable.
            If Items Is Nothing Then
                For Each o In MS.Items
                    If TypeOf (o.Tag) Is mnuProps Then
                        p = CType(o.Tag, mnuProps)
                        If p.sName = varKey Then
                            Items = New clsMenu(Me, o)
                            Exit For
                        End If
                    ElseIf o.Name <> "" Then
                        If o.Name = varKey Then
                            Items = New clsMenu(Me, o)
                            Exit For
                        End If
                    End If
                Next
            End If
        End Try

    End Function

    Public Function Items(ByRef varKey As Integer) As clsMenu

        ' returns a single Items object
        '
        ' Parameters:
        '   varKey -> pass the colMenus values' Index parameter
        Try
            ' An index outside MS.Items throws, and the Catch turns that into Nothing.
            Return New clsMenu(Me, TryCast(MS.Items.Item(varKey), ToolStripMenuItem))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    Private Sub MS_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles MS.ItemClicked
        Dim tsmi As ToolStripMenuItem
        Dim cm As clsMenu
        tsmi = TryCast(sender, ToolStripMenuItem)
        If tsmi IsNot Nothing AndAlso TypeOf (e.ClickedItem.Tag) Is mnuProps Then
            cm = New clsMenu(Me, tsmi)
            RaiseEvent Menuselect(Me, New MenuSelectEventArgs(cm))
        End If
    End Sub

    Private Sub MS_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MS.MouseClick
        Dim tsmi As ToolStripMenuItem
        tsmi = TryCast(MS.GetItemAt(e.Location), ToolStripMenuItem)
        If tsmi IsNot Nothing Then
            ' Stores a status text such as "Favorites was clicked with Right" in gStatus.
            gStatus = tsmi.Text & " was clicked with " & e.Button.ToString
        End If
    End Sub


    'Handles of MenuItems
    Private Sub mnuFav_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
        Dim TSMI As ToolStripMenuItem
        Dim cm As clsMenu
        TSMI = TryCast(eventSender, ToolStripMenuItem)
        ' Items whose Tag is not an mnuProps raise no event.
        If TSMI IsNot Nothing AndAlso TypeOf (TSMI.Tag) Is mnuProps Then
            cm = New clsMenu(Me, TSMI)
            RaiseEvent Menuselect(Me, New MenuSelectEventArgs(cm))
        End If
    End Sub
    ''' <summary>
    ''' The position is kept both as a Point and as separate xPos and yPos values.
    ''' </summary>
    Public Class MenuContextEventArgs
        Inherits EventArgs
        Public clsMenu As clsMenu
        Public Sub New(ByVal m As clsMenu, ByVal location As Point)
            clsMenu = m
            xPos = location.X
            yPos = location.Y
            Me.location = location
        End Sub

        Public xPos As Integer
        Public yPos As Integer
        Public location As Point
    End Class
    Public Class MenuSelectEventArgs
        Inherits EventArgs
        Public clsMenu As clsMenu
        Public Sub New(ByVal m As clsMenu)
            clsMenu = m
        End Sub
    End Class
    Private Sub mnuFav_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim TSMI As ToolStripMenuItem
        Dim cm As clsMenu
        TSMI = TryCast(sender, ToolStripMenuItem)

        If TSMI IsNot Nothing Then


            Select Case e.Button
                Case Windows.Forms.MouseButtons.Left

                    ' A left press clears the ContextMenu property of the item's current parent.
                    TSMI.GetCurrentParent.ContextMenu = Nothing

                Case Windows.Forms.MouseButtons.Right

                    ' Selecting the item first highlights it before the context menu handlers run.
                    ' Buttons other than left and right do nothing.
                    TSMI.Select()
                    cm = New clsMenu(Me, TSMI)
                    RaiseEvent MenuContextMenu(Me, New MenuContextEventArgs(cm, e.Location))
            End Select
        End If
    End Sub

    Private Sub mnuFav_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

End Class
