' Opens the SQLite database behind the form, proving it writable and falling back to a copy in the
' user's Personal folder, then builds the favourites menu and handles drops on the tvMed tree.
' InitFav clears the dynamic favourites entries and walks the folder tree depth-first through
' GetFavFolders, which for each folder adds a submenu, then its two standard add items, its
' favourites and its subfolders. AddFavorite and addFolder first write a row through _clsdbRep and
' then add the matching menu entry, so menu and dataset stay in step. tvMed_DragDrop reads the
' dragged node's image index and parent names to choose between a move, a copy or a rejected drop,
' and hands the work to the DragDrop helpers. OpenDatabase must have run first, because the other
' methods read _clsdbRep and its tables. Option Compare Text makes string comparisons with = and
' Like in this file case-insensitive, including those on node names.
Option Compare Text

Imports Nordevel.net.T.SQLITE.modGlobal
Imports System.Data.SqlClient
Imports Nordevel.net.T.SQLITE.Vita35L
Imports System.Threading
Imports System.Data.SQLite

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Public WithEvents mnuFavAdd As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFavAddFolder As System.Windows.Forms.ToolStripMenuItem

#Region "DB Functions POST"

    ''' <summary>
    ''' Opens FileName and proves it is writable by inserting and then deleting a probe symptom. If
    ''' the insert fails, the database is copied to Documents\Nordevel\RepLite.sqlite and the open is
    ''' retried. FileName is ByRef, so the caller gets back the path actually opened. Any other
    ''' exception returns Nothing.
    ''' </summary>
    Protected Function OpenDatabase(ByRef FileName As String) As SQLiteConnection
        ' Counts passes through the copy branch of the fallback below; at five the loop stops
        ' retrying.
        Dim cnt As Integer
        Dim Con As SQLiteConnection
        Dim newPath As String

        gStatus = "frmMain.OpenDatabase Start"

        ' Any earlier connection is closed and dropped before a new one is opened, so the old one
        ' is not left open.
        Try
            ' If already connect then close the connection.
            If Not mCon Is Nothing Then
                If mCon.State <> ConnectionState.Closed Then
                    mCon.Close()
                End If
                mCon = Nothing
            End If

            ' The DB management module must be started before you can use it.
            While True
                ' Each pass disposes the previous clsDBRep and builds a new one, so a retry after
                ' a failed write starts from a new instance and not from one whose connection was
                ' closed.
                If Not _clsdbRep Is Nothing Then
                    _clsdbRep.Dispose()
                End If
                _clsdbRep = New clsDBRep

                ' for first call _frmSymptome is Nothing, second call after failing to write to database
                ' _clsdbREP is a new Instance so this call is required.
                If Not _frmSymptome Is Nothing Then
                    InitClasses()
                End If

                ' The connection comes from this pass's _clsdbRep, and the write probe below runs
                ' through that same instance.
                Con = _clsdbRep.OpenDatabase(FileName, mDBPath)
                Try
                    gStatus = "frmMain.OpenDatabase TestWrite1"
                    ' A successful insert counts as proof of write access: a failed delete of the
                    ' probe row is only logged, and the loop is left either way.
                    Dim sympID As Integer = _clsdbRep.InsertSymptom("Testxxzyy", DBNull.Value, Nothing)
                    Try
                        gStatus = "frmMain.OpenDatabase Delete Test"
                        _clsdbRep.DeleteSymptom(sympID, Nothing)
                    Catch ex As Exception
                        My.Application.Log.WriteException(ex, TraceEventType.Error, ex.Message)
                    End Try
                    Exit While
                Catch ex As clsDBRep.InsertSymptomError
                    gStatus = "frmMain.OpenDatabase Error inserting TestSymptom " & MakeErrText(ex, "")

                    gStatus = "frmMain.OpenDatabase Close Con"
                    If (Not Con Is Nothing AndAlso Not Con.State = ConnectionState.Closed) Then
                        Con.Close()
                    End If
                    gStatus = "frmMain.OpenDatabase GetSpecialFolder"
                    ' newPath is a fixed subfolder of the Personal (Documents) folder, and the
                    ' fallback file inside it always has the same name.
                    newPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Nordevel")
                    gStatus = "frmMain.OpenDatabase TestPath"

                    ' Dir returns an empty string when the file is missing, so this branch runs
                    ' only while no copy exists yet at the fallback location.
                    If Dir(System.IO.Path.Combine(newPath, "RepLite.sqlite")) = "" Then
                        MsgBox(String.Format(GetLang("NoWriteAccesCopy", "Kein Schreibzugriff möglich, kopiere Datenbank nach {0}", "general"), System.IO.Path.Combine(newPath, "RepLite.sqlite")))
                        Try
                            _clsdbRep.ConMed = Nothing
                            gStatus = "frmMain.OpenDatabase mkdir"
                            ' A failure to create the folder is shown to the user, but the copy is
                            ' still tried afterwards.
                            MkDir(newPath)
                        Catch ex2 As Exception
                            MsgBox(ex2.Message)
                        End Try

                        gStatus = "frmMain.OpenDatabase Filecopy"
                        Try
                            ' FileName points at the copy only if FileCopy succeeds. SetAttr with
                            ' vbNormal clears attributes such as read-only that the copy may have
                            ' taken over from the source.
                            FileCopy(FileName, System.IO.Path.Combine(newPath, "RepLite.sqlite"))
                            FileName = System.IO.Path.Combine(newPath, "RepLite.sqlite")
                            SetAttr(FileName, vbNormal)
                        Catch ex2 As Exception
                            MsgBox(ex2.Message)
                        End Try
                        gStatus = "frmMain.OpenDatabase SaveSetting"
                        ' The fallback folder is stored as DBPath in the VB registry settings, so
                        ' later starts use it.
                        SaveSetting("nordevel", "Settings", "DBPath", newPath)

                        ' Every pass through the copy branch adds one. On the fifth the loop ends
                        ' and the code after the loop runs with that pass's Con.
                        cnt += 1
                        If cnt >= 5 Then
                            Exit While
                        End If
                        Continue While
                    Else
                        ' A copy already exists at this point. If it is the file that just failed
                        ' the probe, a message is shown and the loop ends at Exit While. Otherwise
                        ' FileName is switched to the copy and the loop retries with it.
                        If FileName = System.IO.Path.Combine(newPath, "RepLite.sqlite") Then
                            MsgBox(GetLang("NoWriteAccess", "Schreibzugriff nicht möglich!", "general"))
                        Else
                            MsgBox(GetLang("NoWriteAccessChangePath", "Schreibzugriff nicht möglich!" & vbNewLine & "Wechlse Pfad nach ", Me) & newPath)
                            FileName = System.IO.Path.Combine(newPath, "RepLite.sqlite")
                            SaveSetting("nordevel", "Settings", "DBPath", newPath)
                            Continue While
                        End If
                    End If
                    Exit While
                End Try
            End While

            gStatus = "frmMain.OpenDatabase mCon = Opendatabase"
            ' Only after the loop does mCon take the new connection and FillDSREPT fill the
            ' dataset, so every retry is over before any data is read.
            mCon = Con
            gStatus = "frmMain.OpenDatabase FillDSREPT"
            _clsdbRep.FillDSREPT()
            Initialized = False
            gStatus = "frmMain.OpenDatabase Before Exception"

        Catch ex As Exception
            gStatus = "frmMain.OpenDatabase Exception"
            ' Any unexpected error is passed to HandleError, and the function then returns
            ' Nothing.
            HandleError(ex, "frmMain.OpenDatabase")
            Con = Nothing
        End Try


        Return Con
    End Function

#End Region

    ''' <summary>
    ''' Rebuilds the favourites menu from the dataset. It is called again whenever the entries have
    ''' to be refreshed, so the stale dynamic items are removed first.
    ''' </summary>
    Private Sub InitFav()
        gStatus = "frmMain.InitFav Start"
        Me.Cursor = Cursors.WaitCursor
        ' Entries 0 and 1 keep their place and only get image keys. Entries from index 3 on are
        ' the dynamic favourites and folders.
        Dim mFavs As clsMenu = colMenus.Items("mnuFavorites")
        mFavs.mToolStripMenuITem.ImageKey = 1
        mFavs.mToolStripMenuITem.DropDownItems(0).ImageKey = 2
        mFavs.mToolStripMenuITem.DropDownItems(1).ImageKey = 2
        ' Removing index 3 once for every item past the third empties the list down to three. For
        ' example, with 7 items cnt runs from 3 to 6, which gives four removals and leaves indexes
        ' 0 to 2.
        If mFavs.mToolStripMenuITem.DropDownItems.Count > 3 Then
            For cnt As Integer = 3 To mFavs.mToolStripMenuITem.DropDownItems.Count - 1
                mFavs.mToolStripMenuITem.DropDownItems.RemoveAt(3)
            Next
        End If
        gStatus = "frmMain.InitFav GetFavoritesOfFolder"
        ' Favourites at root level, with a Nothing folder, are loaded first, then the whole folder
        ' tree.
        GetFavoritesOfFolder(mFavs, Nothing)
        gStatus = "frmMain.InitFav GetFavFolders"
        GetFavFolders(mFavs, Nothing)
        Me.Cursor = Cursors.Default
        gStatus = "frmMain.InitFav End"
    End Sub

    ''' <summary>
    ''' Favourites of a folder come from that folder row's child relation, while root favourites,
    ''' with FolderRow Nothing, are fetched through _clsdbRep. Each favourite becomes an item at
    ''' image index 4 under ParentMenu.
    ''' </summary>
    Private Sub GetFavoritesOfFolder(ByRef ParentMenu As clsMenu, ByRef FolderRow As dsRep.FavFolderRow)
        Dim favRow As dsRep.FavoritesRow
        Dim favRows As dsRep.FavoritesRow()
        Dim m As clsMenu
        Try
            If FolderRow IsNot Nothing Then
                favRows = FolderRow.GetFavoritesRows
            Else
                favRows = _clsdbRep.GetFavoritesOfFolderT(FolderRow)
            End If

            For Each fav As dsRep.FavoritesRow In favRows
                favRow = fav
                ' Key example: folder 12 with medicament 40 gives "FavFldr12Med40", and at root
                ' level the same medicament gives "FavFldr0Med40". AddFavorite builds the same key
                ' format.
                m = ParentMenu.addMenu(favRow.MedikamenteRow.Name, favRow, FolderRow, favRow.MedikamenteRow, "FavFldr" & CStr(If(FolderRow Is Nothing, 0, FolderRow.ID)) & "Med" & CStr(favRow.MedikamenteRow.ID), 4)
            Next
        Catch oex As Exception
            ' Any failure is rethrown with the method name, and the original error is kept as the
            ' inner exception.
            Throw New ApplicationException("frmMain.GetFavoritesOfFolder Error !", oex)
        Finally
            favRow = Nothing
            favRows = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first walk of the folder tree. Root folders are selected by a Null ParentID, and
    ''' children come from the parent row's relation. The recursion ends at folders that have no
    ''' child rows.
    ''' </summary>
    Private Sub GetFavFolders(ByRef ParentMenu As clsMenu, ByVal ParentRow As dsRep.FavFolderRow)
        Dim WhereClause As String = ""
        Dim folderRows As dsRep.FavFolderRow()
        Dim folderRow As dsRep.FavFolderRow
        Dim mfldr As clsMenu
        Try
            If ParentRow Is Nothing Then
                WhereClause = "ParentID IS Null"
                folderRows = _clsdbRep.FavFolder.Select(WhereClause)
            Else
                folderRows = ParentRow.GetFavFolderRows
            End If
            For Each fldr As dsRep.FavFolderRow In folderRows
                folderRow = fldr
                ' Each folder becomes a submenu at image index 3, keyed "FavFldrFavFolder" plus
                ' the folder ID. Its standard items go in before its favourites, and its
                ' favourites before its subfolders.
                mfldr = ParentMenu.InsertSubMenu(folderRow.Name, Nothing, folderRow, Nothing, "FavFldrFavFolder" & CStr(folderRow.ID), 3)
                InsertStandardItems(mfldr, folderRow)
                GetFavoritesOfFolder(mfldr, folderRow)
                Me.GetFavFolders(mfldr, folderRow)
            Next
        Catch ex As Exception
            Throw New ApplicationException("frmMain.GetFavFolders Error: ", ex)
        Finally
            folderRows = Nothing
            folderRow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Every folder submenu starts with an add-favourite item and an add-folder item, then a
    ''' separator. For folder 5 the keys are "fldrAddFAv5" and "fldrAddFldr5", and both items carry
    ''' fldrRow so a click knows its target folder.
    ''' </summary>
    Private Sub InsertStandardItems(ByRef mfldr As clsMenu, ByRef fldrRow As dsRep.FavFolderRow)

        ' Insert standard items
        mfldr.addMenu(GetLang("mnuFavAdd", "hinzufügen", Me), Nothing, fldrRow, Nothing, "fldrAddFAv" & CStr(fldrRow.ID), 2)
        mfldr.addMenu(GetLang("mnuFavAddFolder", "Ordner hinzufügen", Me), Nothing, fldrRow, Nothing, "fldrAddFldr" & CStr(fldrRow.ID), 2)
        mfldr.InsertBreak()
    End Sub

    ''' <summary>
    ''' Adds the medicament behind the tree node selected in tvMed, mSelNode, as a favourite in the
    ''' folder of selMenu, or at root level when selMenu has no FolderRow.
    ''' </summary>
    Private Sub AddFavorite(ByRef selMenu As clsMenu)
        Dim FavRow As dsRep.FavoritesRow
        Dim favMen As clsMenu
        Dim MedRow As dsRep.MedikamenteRow

        Try
            ' Allow add if a medikament node is selected
            If Not mSelNode Is Nothing Then
                ' The image index shows how far up the tree the medicament row sits in the Tag.
                ' Index 4 is the node itself, 2 and 3 go one level up, 6 and 7 two levels, and 5
                ' three. Index 1 and any other index have no medicament, so only a message is
                ' shown.
                Select Case mSelNode.ImageIndex
                    Case 2
                        MedRow = DirectCast(mSelNode.Parent.Tag, dsRep.MedikamenteRow)
                    Case 1
                        MedRow = Nothing
                        MsgBox(GetLang("NoMedSelected", "Es wurde kein Medikament ausgewählt", "general"))
                    Case 3
                        MedRow = DirectCast(mSelNode.Parent.Tag, dsRep.MedikamenteRow)
                    Case 7
                        If mSelNode.Name Like "undefMed*" Then
                            MedRow = DirectCast(mSelNode.Parent.Parent.Tag, dsRep.MedikamenteRow)
                        Else
                            MedRow = DirectCast(mSelNode.Parent.Parent.Tag, dsRep.MedikamenteRow)
                        End If
                    Case 6
                        MedRow = DirectCast(mSelNode.Parent.Parent.Tag, dsRep.MedikamenteRow)
                    Case 4
                        MedRow = DirectCast(mSelNode.Tag, dsRep.MedikamenteRow)
                    Case 5
                        MedRow = DirectCast(mSelNode.Parent.Parent.Parent.Tag, dsRep.MedikamenteRow)
                    Case Else
                        MedRow = Nothing
                        MsgBox(GetLang("NoMedSelected", "Es wurde kein Medikament ausgewählt", "general"))
                End Select

                If Not MedRow Is Nothing Then

                    ' The favourite row is written before the menu item is added.
                    ' The menu key uses the folder ID, or 0 when selMenu.FolderRow is Nothing (root).
                    FavRow = _clsdbRep.InsertFavorite((selMenu.FolderRow), MedRow)
                    favMen = selMenu.addMenu(MedRow.Name, FavRow, (selMenu.FolderRow), MedRow, "FavFldr" & CStr(If(selMenu.FolderRow Is Nothing, 0, selMenu.FolderRow.ID)) & "Med" & CStr(MedRow.ID), 4)
                End If
            Else
                MsgBox(GetLang("NoMedSelected", "Es wurde kein Medikament ausgewählt", "general"))
            End If

        Catch ex As Exception
            ' Any failure surfaces as an ApplicationException whose message starts with the method
            ' name.
            Throw New ApplicationException("AddFovorite: " & ex.Message, ex.InnerException)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a folder name and creates the folder under selMenu's folder, or at root level when
    ''' selMenu has no FolderRow.
    ''' </summary>
    Private Sub addFolder(ByRef selMenu As clsMenu)
        Dim fldName As String
        Dim coRow As dsRep.FavFolderRow
        Dim cidRow As dsRep.FavFolderRow
        Dim mfldr As clsMenu
        cidRow = selMenu.FolderRow
        fldName = InputBox(GetLang("Name", "Name", "general"), GetLang("Folder", "Ordner", "general"))
        ' InputBox returns an empty string on cancel or empty input, and in that case nothing is
        ' written.
        If fldName <> "" Then
            coRow = _clsdbRep.InsertFavFolder(fldName, cidRow)
            mfldr = selMenu.InsertSubMenu(fldName, Nothing, coRow, Nothing, "FavFldr" & CStr(coRow.ID), 3)
            ' The new submenu's FolderRow points at the new row, so AddFavorite and addFolder
            ' called from it act on the new folder. A new folder has no favourites or subfolders
            ' yet, so only the standard items are added.
            mfldr.FolderRow = coRow
            InsertStandardItems(mfldr, coRow)
        End If

    End Sub

    ''' <summary>
    ''' Handles drops on tvMed. gStatus traces each step so the last one reached can be reported
    ''' after a failure.
    ''' </summary>
    Private Sub tvMed_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvMed.DragDrop
        Dim blnIsSameDS As Boolean
        Dim pt As Point
        Dim LSRow As dsRep.LeitsymptomeRow
        Dim MedRow As dsRep.MedikamenteRow
        Dim SourceNode As TreeNode
        Dim SourceNT As NodeTypes
        Dim SymptRow As dsRep.SymptomeRow = Nothing
        LSRow = Nothing
        MedRow = Nothing
        gStatus = "frmMain.tvMed_DragDrop Start"
        If sender Is Nothing Then
            Exit Sub
        End If
        gStatus = "frmMain.tvMed_DragDrop GetDataPresent"
        ' Only drags that carry a TreeNode are handled. Any other data exits before e.Effect is
        ' touched.
        If e.Data IsNot Nothing Then
            If e.Data.GetDataPresent(GetType(TreeNode)) Then
                gStatus = "frmMain.tvMed_DragDrop DirectCast"
                SourceNode = DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode)
            Else
                gStatus = "frmMain.tvMed_DragDrop DataPresent is FALSE"
                Exit Sub
            End If
        Else
            gStatus = "frmMain.tvMed_DragDrop e.Data is nothing!"
            Exit Sub
        End If

        Dim strAction As String
        Dim TargetNode As TreeNode
        Try
            ' The hover node, hover counter and scroll direction are reset and both timers stopped
            ' before the drop is processed.
            mHoverNode = Nothing
            Timer2.Enabled = False
            mHovercount = 0
            m_iScrollDir = 0
            Timer1.Enabled = False
            gStatus = "frmMain.tvMed_DragDrop PointToClient"
            ' e.X and e.Y are screen coordinates. They are converted to client coordinates so
            ' GetNodeAt finds the node under the cursor.
            pt = DirectCast(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            gStatus = "frmMain.tvMed_DragDrop GetNodeAt"
            TargetNode = DirectCast(sender, TreeView).GetNodeAt(pt)
            tvMed.SelectedNode = TargetNode
            If TargetNode IsNot Nothing Then
                ' The target becomes both the tree selection and mSelNode, which DragDropMedNode
                ' and AddFavorite read later.
                mSelNode = TargetNode
                gStatus = "frmMain.tvMed_DragDrop SourceNT"
                ' Only key-symptom, symptom and medicament sources are accepted. Any other image
                ' index throws, and HandleError reports it.
                SourceNT = CType(SourceNode.ImageIndex, NodeTypes)
                gStatus = "frmMain.tvMed_DragDrop SourceNT: " & [Enum].GetName(SourceNT.GetType(), SourceNT)
                If SourceNT = NodeTypes.Leitsymptom Then
                    LSRow = DirectCast(SourceNode.Tag, dsRep.LeitsymptomeRow)
                    ' blnIsSameDS is True only when the source row's DataSet is the same object as
                    ' _clsdbRep, meaning the node comes from this form's own data.
                    blnIsSameDS = _clsdbRep Is LSRow.Table.DataSet
                ElseIf SourceNT = NodeTypes.Symptom Then
                    SymptRow = DirectCast(SourceNode.Tag, dsRep.SymptomeRow)
                    blnIsSameDS = _clsdbRep Is SymptRow.Table.DataSet
                ElseIf SourceNT = NodeTypes.Medikament Then
                    MedRow = DirectCast(SourceNode.Tag, dsRep.MedikamenteRow)
                    blnIsSameDS = _clsdbRep Is MedRow.Table.DataSet
                    strAction = ""
                Else
                    Throw New ApplicationException("Invalid Source!")
                End If

                ' Non-medicament sources are labelled "copy" when they come from another dataset
                ' and "move" when they come from this one. Medicaments get no label.
                If SourceNT <> NodeTypes.Medikament Then
                    If Not blnIsSameDS Then
                        strAction = GetLang("Copy", "kopieren", "general")
                    Else
                        strAction = GetLang("Move", "verschieben", "general")
                    End If
                Else
                    strAction = ""
                End If

                gStatus = "frmMain.tvMed_DragDrop <>Medikament"
                If SourceNT <> NodeTypes.Medikament Then
                    ' IndexOf(...) = 0 means the name starts with that text. A source inside a
                    ' medicament's "LeitsymptomeMed" or "SymptomeMed" branch is moved within
                    ' tvMed. A source under plain "Leitsymptome" or "Symptome" nodes is copied in
                    ' the branch below.
                    If SourceNode.Parent.Name.IndexOf("LeitsymptomeMed") = 0 Or SourceNode.Parent.Parent.Name.IndexOf("SymptomeMed") = 0 Then
                        gStatus = "frmMain.tvMed_DragDrop Move from TVMed SourceNT" & [Enum].GetName(SourceNT.GetType(), SourceNT) & " ON Target " & [Enum].GetName(SourceNT.GetType(), CType(TargetNode.ImageIndex, NodeTypes))
                        ' For key-symptom drops, the node passed on is the target itself for index
                        ' 4, its parent for 2 and its grandparent for 6. For example, dropping a
                        ' key symptom back on the medicament it already sits under, in the same
                        ' dataset, makes the names equal, so the drop is rejected with Effect
                        ' None.
                        Select Case TargetNode.ImageIndex
                            Case 4
                                If SourceNT = NodeTypes.Leitsymptom AndAlso (Not (TargetNode.Name = SourceNode.Parent.Parent.Name) Or Not blnIsSameDS) Then
                                    DragDropLSOnLS(SourceNode, TargetNode, LSRow, strAction, blnIsSameDS, e, False)
                                ElseIf SourceNT = NodeTypes.Symptom Then
                                    e.Effect = DragDropEffects.None
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case 2
                                If SourceNT = NodeTypes.Leitsymptom AndAlso (Not (SourceNode.Parent.Name = TargetNode.Name) Or Not blnIsSameDS) Then
                                    DragDropLSOnLS(SourceNode, TargetNode.Parent, LSRow, strAction, blnIsSameDS, e, False)
                                ElseIf SourceNT = NodeTypes.Symptom Then
                                    DragDropSymptOnLS(SourceNode, TargetNode, SymptRow, e)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case 6
                                If SourceNT = NodeTypes.Leitsymptom AndAlso (Not (TargetNode.Parent.Name = SourceNode.Parent.Name) Or Not (LSRow.Table.DataSet Is _clsdbRep)) Then
                                    DragDropLSOnLS(SourceNode, TargetNode.Parent.Parent, LSRow, strAction, blnIsSameDS, e, False)
                                ElseIf SourceNT = NodeTypes.Symptom Then
                                    DragDropSymptOnLS(SourceNode, TargetNode.Parent, SymptRow, e)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case 3
                                ' A symptom dropped on a folder at index 3 is moved only if that
                                ' folder is not the one it already sits in, or if it comes from
                                ' another dataset. A key symptom dropped here goes to
                                ' DragDropLSOnSympt.
                                If SourceNT = NodeTypes.Symptom AndAlso (Not (TargetNode.Name = SourceNode.Parent.Parent.Name) Or Not (SymptRow.Table.DataSet Is _clsdbRep)) Then
                                    DragDropSymptOnFolderSympt(SourceNode, TargetNode, SymptRow, blnIsSameDS, e, False)
                                ElseIf SourceNT = NodeTypes.Leitsymptom Then
                                    DragDropLSOnSympt(TargetNode, SourceNode, e)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case 5
                                If SourceNT = NodeTypes.Symptom AndAlso (Not (SourceNode.Parent.Name = TargetNode.Parent.Name) Or Not blnIsSameDS) Then
                                    DragDropSymptOnSympt(SourceNode, TargetNode.Parent, SymptRow, strAction, blnIsSameDS, e)
                                ElseIf SourceNT = NodeTypes.Leitsymptom Then
                                    DragDropLSOnSympt(TargetNode, SourceNode, e)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case 7
                                If SourceNT = NodeTypes.Symptom AndAlso (Not (TargetNode.Name = SourceNode.Parent.Name) Or Not blnIsSameDS) Then
                                    DragDropSymptOnSympt(SourceNode, TargetNode, SymptRow, strAction, blnIsSameDS, e)
                                ElseIf SourceNT = NodeTypes.Leitsymptom Then
                                    DragDropLSOnSympt(TargetNode, SourceNode, e)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case Else
                                e.Effect = DragDropEffects.None
                        End Select
                    ElseIf SourceNode.Parent.Name = "Leitsymptome" Or SourceNode.Parent.Parent.Name = "Symptome" Then
                        gStatus = "frmMain.tvMed_DragDrop Copy from TVSympt SourceNT" & [Enum].GetName(SourceNT.GetType(), SourceNT) & " ON Target " & [Enum].GetName(GetType(NodeTypes), CType(TargetNode.ImageIndex, NodeTypes))
                        ' Drops from the symptom tree are always labelled "copy", and the helpers
                        ' get True as their last argument, where the move branch above passes
                        ' False.
                        strAction = GetLang("Copy", "kopieren", "general")
                        Select Case TargetNode.ImageIndex
                            Case 4
                                If SourceNT = NodeTypes.Leitsymptom Then
                                    DragDropLSOnLS(SourceNode, TargetNode, LSRow, strAction, blnIsSameDS, e, True)
                                ElseIf SourceNT = NodeTypes.Symptom Then
                                    DragDropSymptOnMedCopy(SymptRow, TargetNode, blnIsSameDS, e)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case 2
                                If SourceNT = NodeTypes.Leitsymptom Then
                                    DragDropLSOnLS(SourceNode, TargetNode.Parent, LSRow, strAction, blnIsSameDS, e, True)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case 6
                                If SourceNT = NodeTypes.Leitsymptom Then
                                    DragDropLSOnLS(SourceNode, TargetNode.Parent.Parent, LSRow, strAction, blnIsSameDS, e, True)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case 3
                                If SourceNT = NodeTypes.Symptom Then
                                    DragDropSymptOnFolderSympt(SourceNode, TargetNode, SymptRow, blnIsSameDS, e, True)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case 5
                                ' A symptom is copied onto a symptom-level target only when the
                                ' target's Tag is the symptom's own KoerperTeileRow, or when the
                                ' source comes from another dataset. Any other target is rejected.
                                If SourceNT = NodeTypes.Symptom AndAlso (TargetNode.Parent.Tag Is SymptRow.KoerperTeileRow Or Not blnIsSameDS) Then
                                    DragDropSymptOnSymptCopy(SourceNode, TargetNode.Parent, SymptRow, strAction, blnIsSameDS, e)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case 7
                                If SourceNT = NodeTypes.Symptom AndAlso (TargetNode.Tag Is SymptRow.KoerperTeileRow Or Not blnIsSameDS) Then
                                    DragDropSymptOnSymptCopy(SourceNode, TargetNode, SymptRow, strAction, blnIsSameDS, e)
                                Else
                                    e.Effect = DragDropEffects.None
                                End If
                            Case Else
                                e.Effect = DragDropEffects.None
                        End Select
                    Else
                        e.Effect = DragDropEffects.None
                    End If
                ElseIf SourceNT = NodeTypes.Medikament Then
                    ' Medicament drops skip the parent-name checks entirely, and DragDropMedNode
                    ' decides alone whether to accept them.
                    DragDropMedNode(MedRow, TargetNode, blnIsSameDS, e)
                Else
                    e.Effect = DragDropEffects.None
                End If
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As clsDBRep.LSOMEntryDoubleException
            MsgBox(GetLang("CardSymptDouble", "Leitsymptom doppelt!", "general"))
        Catch ex As clsDBRep.SOMEntryDoubleException
            MsgBox(GetLang("SymptDouble", "Symptom doppelt!", "general"))
        Catch ex As Exception
            HandleError(ex, "frmMain.tvMed_DragDrop")
        End Try
        gStatus = "frmMain.tvMed_DragDrop Finished"
    End Sub

    Private Sub DragDropMedNode(ByRef SourceMedRow As dsRep.MedikamenteRow, ByRef TargetNode As TreeNode, ByVal blnIsSameDS As Boolean, ByRef e As System.Windows.Forms.DragEventArgs)
        ' A medicament is accepted only from another dataset and only on a target at index 1 or 4.
        ' Everything else gets Effect None.
        If Not blnIsSameDS AndAlso (TargetNode.ImageIndex = 1 Or TargetNode.ImageIndex = 4) Then
            Try
                ' AddMedikamentWithAll copies the source medicament into _clsdbRep, and the new
                ' row is the one shown in the tree.
                Dim NewMedRow As dsRep.MedikamenteRow = _clsdbRep.AddMedikamentWithAll(SourceMedRow)
                e.Effect = DragDropEffects.Copy
                ' mSelNode holds the drop target set by tvMed_DragDrop. For an index-4 target it
                ' moves up to the target's parent before addExistingMedNode runs.
                If TargetNode.ImageIndex = 4 Then
                    mSelNode = mSelNode.Parent
                End If
                addExistingMedNode(NewMedRow)
            Catch ex As ConstraintException
                MessageBox.Show(SourceMedRow.Name & " " & GetLang("double", " doppelt!", "general"))
            Catch ex As Exception
                Throw New ApplicationException("frmMain.DragDropMedNode Error Add NewMedRow! Source: " & SourceMedRow.Name)
            End Try
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
End Class
