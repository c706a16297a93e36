' Runs a search-and-replace dialog over the nodes of the main form's symptom tree. A search
' collects matching nodes from the "Leitsymptome" branch and then the "Symptome" branch into
' _nFind, and a cursor (_inFind) steps through them and selects each node in the tree. A replace
' rewrites the text of the data row held in each node's Tag and passes it to frmMain's update
' methods. Matching is either a plain substring test, optionally whole-word and case-sensitive, or
' a Regex rebuilt whenever the search text or options change. Any such change discards the result
' list, so replace buttons act only on the latest search.
Imports System.Text.RegularExpressions

Friend Class frmSRLSS
	Friend _clsdbRep As clsDBRep
	Dim _frmMain As frmMain
	''' <summary>
	''' Nodes found by the last search, "Leitsymptome" hits first and then "Symptome" hits; after a
	''' single replace, an entry is set to Nothing to mark it as done.
	''' </summary>
	Dim _nFind As New System.Collections.ObjectModel.Collection(Of TreeNode)
	''' <summary>
	''' Holds two meanings: while a search runs it is the running hit count (ChkFoundWholeWord sets
	''' it to _nFind.Count), and afterwards it is the 0-based index of the current entry in _nFind.
	''' </summary>
	Dim _inFind As Integer
	''' <summary>
	''' Number of hits from the "Leitsymptome" pass, so the "Symptome" pass can report only its own
	''' hits as _inFind - _inFindLS.
	''' </summary>
	Dim _inFindLS As Integer
	''' <summary>
	''' Compiled in txtSearch_TextChanged only while chkRegEx is checked and the pattern is valid;
	''' otherwise Nothing.
	''' </summary>
	Dim _Regex As Regex
	''' <summary>
	''' True while btnSearch acts as "search next" over _nFind instead of starting a new search.
	''' </summary>
	Dim _blnSearchNext As Boolean
    Friend WriteOnly Property lfrmMain() As frmMain
        Set(ByVal Value As frmMain)
            _frmMain = Value
        End Set
    End Property
	Friend WriteOnly Property lclsDBRep() As clsDBRep
		Set(ByVal Value As clsDBRep)
			_clsdbRep = Value
		End Set
    End Property
	Friend Sub InitLang()
		' Fills the regex search menu from the syntax XML and the replace menu with $1 to $9, so
		' these menus follow the current language.
		Dim xmldoc As New System.Xml.XmlDocument
		Dim nRegExMenu As System.Xml.XmlNode
		Dim xnode As System.Xml.XmlNode
		Dim LSName As String
		Dim LSDescription As String
		Dim item As ToolStripItem
		modGlobal.InitLang(Me, 0)
		' For "Deutsch" the base file names are used. Any other language is inserted into the
		' name: "English" gives Nordevel.Net.T.English.chm and RegexSyntaxEnglish.xml.
		Me.Help.HelpNamespace = "Nordevel.Net.T." & If(modGlobal.Language = "Deutsch", "", modGlobal.Language & ".") & "chm"
		xmldoc.Load(RegexSyntaxFile())
		nRegExMenu = xmldoc.Item("root")
		Me.cmnuRegExSearch.Items.Clear()
		' Each child of the root gives one menu item: its "character" text is the label and its
		' "description" text is the tooltip.
		For Each xnode In nRegExMenu.ChildNodes
			LSName = xnode.Item("character").InnerText
			If LSName = "k" AndAlso System.Diagnostics.Debugger.IsAttached Then
				System.Diagnostics.Debugger.Break()
			End If
			LSDescription = xnode.Item("description").InnerText
			LineBreak(LSDescription)
			item = Me.cmnuRegExSearch.Items.Add(LSName.Trim)
			item.ToolTipText = LSDescription
			item.AutoToolTip = False
			AddHandler item.Click, AddressOf CMnuRegExSearchMenuItem_Click
		Next xnode
		Me.cmnuRegExSearch.Items.Add(New ToolStripSeparator)
		item = Me.cmnuRegExSearch.Items.Add(GetLang("Credits", "Credits", Me))
		' Walks the document-level siblings from the first node until the first comment node; that
		' comment's text becomes the Credits tooltip and is shown by the Credits click.
		xnode = xmldoc.FirstChild
		Do Until xnode Is Nothing OrElse xnode.NodeType = Xml.XmlNodeType.Comment
			xnode = xnode.NextSibling
			If xnode Is Nothing Then
				Exit Do
			End If
		Loop
		If Not IsNothing(xnode) Then
			item.ToolTipText = xnode.InnerText
		End If
		AddHandler item.Click, AddressOf CMnuRegExSearchCreditsItem_Click
		Me.cmnuRegExSearch.ShowItemToolTips = True
		Me.cmnuRegExReplace.Items.Clear()
		' In regex mode the replace text is passed to Regex.Replace, so $1 to $9 insert the text
		' captured by the matching group in the search pattern.
		For i As Integer = 1 To 9
			item = Me.cmnuRegExReplace.Items.Add("$" & i)
			item.ToolTipText = "Loads Text in () from search."
			AddHandler item.Click, AddressOf CMnuRegExReplaceMenuItem_Click
		Next i
    End Sub
	Private Sub CMnuRegExSearchMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		' Inserts the regex token at the caret, replacing any selected text in the search box.
		txtSearch.SelectedText = CType(sender, ToolStripItem).Text
	End Sub
	Private Sub CMnuRegExSearchCreditsItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		MsgBox(CType(sender, ToolStripItem).ToolTipText)
	End Sub
	Private Sub CMnuRegExReplaceMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		txtreplace.SelectedText = CType(sender, ToolStripItem).Text
	End Sub
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		Me.Hide()
	End Sub
	''' <summary>
	''' First click starts a new search, and later clicks with the same search text step through the
	''' results. Because replaced entries in _nFind are Nothing, stepping skips them.
	''' </summary>
	Private Sub btnSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSearch.Click
		' Static, so it keeps the text of the last search across clicks and tells "search next"
		' apart from a new search.
		Static dtSearch As String
		On Error GoTo ErrHandler
		gStatus = "_frmSRLSS.btnOK_Click Start"
        Dim ErrMsgbuf As String = Nothing
        Dim n As TreeNode = Nothing
        ' A replace text that, trimmed, equals the search text would change nothing, so the search
        ' is refused.
        If txtreplace.Text.Trim.Equals(txtSearch.Text.Trim, StringComparison.CurrentCulture) Then
            Dim frm As Form = Me
            MsgBox(GetLang("TextEqual", "Die beiden Texte sind gleich!", frm))
            Exit Sub 'texte gleich
        End If
        If dtSearch = txtSearch.Text And _blnSearchNext Then
            Dim blnCancel As Boolean
            Dim i As Integer
            ' Calls SearchNext until it returns a node. With 3 results that were all replaced one
            ' by one, three calls return Nothing and i reaches 3 = _nFind.Count, so "all replaced"
            ' is shown. The test reads as (IsNothing(n) And i = Count) Or blnCancel.
            Do Until Not IsNothing(n)
                i += 1
                n = SearchNext(, blnCancel)
                If IsNothing(n) And i = _nFind.Count Or blnCancel Then
                    If Not blnCancel Then
                        MsgBox(GetLang("AllEntriesReplaced", "Alle Einträge wurden ersetzt!", "general"))
                    End If
                    _nFind.Clear()
                    _inFind = 0
                    ' With _nFind now empty, SearchNext switches the button back to "Search" and
                    ' refreshes the replace buttons.
                    Me.SearchNext()
                    Exit Sub
                End If
            Loop
            Exit Sub
        End If
        _nFind.Clear()
        _inFind = 0
        _inFindLS = 0
        dtSearch = txtSearch.Text
        ' The "Leitsymptome" pass must run before the "Symptome" pass, because SRSymptome computes
        ' its count from _inFindLS, which SRLS sets.
        If chkLS.CheckState = Windows.Forms.CheckState.Checked Then
            Me.Cursor = Cursors.WaitCursor
            SRLS(_frmMain.lfrmSymptome.tvSympt)
            Me.Cursor = Cursors.Default
        End If
        If chkSymptome.CheckState = Windows.Forms.CheckState.Checked Then
            Me.Cursor = Cursors.WaitCursor
            SRSymptome(_frmMain.lfrmSymptome.tvSympt)
            Me.Cursor = Cursors.Default
        End If
        ' Turns the running hit count back into a cursor on the first result and selects that
        ' node, so btnSR acts on it.
        If _inFind > 0 Then
            _blnSearchNext = True
            btnSearch.Text = GetLang("SearchNext", "weitersuchen", Me)
            _inFind = 0
            _frmMain.lfrmSymptome.tvSympt.SelectedNode = _nFind.Item(_inFind)
            _frmMain.lfrmSymptome.tvSympt.SelectedNode.EnsureVisible()
        End If
		Call CheckIfReplace()
		Exit Sub
' Abort ends the application; any other answer logs the message and returns from the handler.
ErrHandler: 
		ErrMsgbuf = "Status: " & gStatus & vbCrLf & "Fehler in _frmSRLSS.btnOK_Click" & vbCrLf & MakeErrText(Err)
		If MsgBox(ErrMsgbuf, MsgBoxStyle.Critical Or MsgBoxStyle.AbortRetryIgnore, "Fehler! in Programmversion " & APPVersion) = MsgBoxResult.Abort Then
			End
		End If
		My.Application.Log.WriteEntry(ErrMsgbuf, TraceEventType.Error)
		gStatus = "xxxErrHandler"
	End Sub
    ''' <summary>
    ''' intStep 1 moves forward and -1 backward, each offering to wrap around at the end; 0 shows
    ''' the current entry again. blnCancel is set only when the user declines to wrap forward. If
    ''' there are no results, the form's search and replace state is reset and Nothing is returned.
    ''' </summary>
    Private Function SearchNext(Optional ByVal intStep As Integer = 1, Optional ByRef blnCancel As Boolean = False) As TreeNode
        Dim n As TreeNode = Nothing
        If IsNothing(_nFind) = False AndAlso _nFind.Count > 0 Then
            If intStep = 1 Then
                If _inFind < _nFind.Count - 1 Then
                    _inFind = _inFind + intStep
                    n = GotoNextNode()
                Else
                    Dim frm As Form = Me
                    If MsgBox(GetLang("LastNodeReached", "Letzter Node erreicht! Wieder bei erstem starten?", frm), MsgBoxStyle.YesNo) = vbYes Then
                        _inFind = 0
                        n = GotoNextNode()
                    Else
                        blnCancel = True
                    End If
                End If
            ElseIf intStep = 0 Then
                n = GotoNextNode()
            ElseIf intStep = -1 Then
                If _inFind > 0 Then
                    _inFind = _inFind + intStep
                    n = GotoNextNode()
                Else
                    Dim frm As Form = Me
                    If MsgBox(GetLang("FirstNodeReached", "Erster Node erreicht! Wieder bei letzten starten?", frm), MsgBoxStyle.YesNo) = vbYes Then
                        _inFind = _nFind.Count - 1
                        n = GotoNextNode()
                    End If
                End If
            End If
        Else
            _blnSearchNext = False
            If String.IsNullOrEmpty(txtSearch.Text) Then
                btnSearch.Enabled = False
            Else
                btnSearch.Enabled = True
            End If
            Dim frm As Form = Me
            btnSearch.Text = GetLang("Search", "Suchen", frm)
            n = Nothing
            CheckIfReplace()
        End If
        Return n
    End Function
    ''' <summary>
    ''' Selects and reveals the current entry, if it has not been cleared by a replace, and returns
    ''' it. _inFind must be a valid index into _nFind.
    ''' </summary>
    Private Function GotoNextNode() As TreeNode
        If _nFind.Item(_inFind) IsNot Nothing Then
            _nFind.Item(_inFind).EnsureVisible()
            _frmMain.lfrmSymptome.tvSympt.SelectedNode = _nFind.Item(_inFind)
        End If
        GotoNextNode = _nFind.Item(_inFind)
        CheckIfReplace()
    End Function
	Private Sub chkLS_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLS.CheckStateChanged
		' Search is possible only while at least one of the two branches is chosen.
		If chkLS.CheckState = Windows.Forms.CheckState.Unchecked And chkSymptome.CheckState = Windows.Forms.CheckState.Unchecked Then
			btnSearch.Enabled = False
		Else
			btnSearch.Enabled = True
		End If
	End Sub
	Private Sub chkSymptome_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSymptome.CheckStateChanged
		If Me.chkLS.CheckState = System.Windows.Forms.CheckState.Unchecked And Me.chkSymptome.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			Me.btnSearch.Enabled = False
		Else
			Me.btnSearch.Enabled = True
		End If
	End Sub
    ''' <summary>
    ''' Searches two levels below root/Symptome, so only the grandchildren of that node are tested.
    ''' The case-sensitivity setting of _clsdbRep is saved first and restored in Finally.
    ''' </summary>
    Private Sub SRSymptome(ByRef tvSympt As TreeView)
        gStatus = "_frmSRLSS.SRSymptome Start"
        Dim n As TreeNode
        Dim CaseSensitive As Boolean = _clsdbRep.CaseSensitive
        Dim ErrMsgbuf As String = ""
        Try
            n = tvSympt.Nodes.Item("root").Nodes.Item("Symptome")
            SearchSubKeysSympt(n, txtSearch.Text)
            ' Example: 4 hits under "Leitsymptome" leave _inFindLS = 4. If 3 more are found here,
            ' _inFind is 7, and the message shows 7 - 4 = 3.
            If _inFind - _inFindLS > 0 Then
                Dim frm As Form = Me
                MsgBox(CStr(_inFind - _inFindLS) & " " & GetLang("SNodesFound", "Symptome gefunden", frm))
            Else
                Dim frm As Form = Me
                MsgBox(GetLang("SearchTextNotFoundInSympt", "Suchtext wurde unter den Symptomen nicht gefunden", frm))
            End If
        Catch ex As Exception
            HandleError(ex, "_frmSRLSS.SRSymptome")
        Finally
            _clsdbRep.CaseSensitive = CaseSensitive
        End Try
    End Sub
	''' <summary>
	''' Searches only the direct children of root/Leitsymptome and records their count in _inFindLS
	''' for SRSymptome.
	''' </summary>
	Private Sub SRLS(ByVal tvSympt As TreeView)
		Dim n As TreeNode
		gStatus = "_frmSRLSS.SRLS Start"
		n = tvSympt.Nodes.Item("root").Nodes.Item("Leitsymptome")
		Try
			SearchSubKeysLS(n, txtSearch.Text)
			If _inFind > 0 Then
				Dim frm As Form = Me
				MsgBox(CStr(_inFind) & " " & GetLang("LSNodesFound", "Leitsymptome gefunden", frm))
				_inFindLS = _inFind
			Else
				Dim frm As Form = Me
				MsgBox(GetLang("SearchTextNotFoundInLS", "Suchtext wurde unter den Leitsymptomen nicht gefunden", frm))
				_inFindLS = 0
			End If
		Catch ex As Exception
			HandleError(ex, "_frmSRLSS.SRLS")
		Finally
		End Try
	End Sub
	''' <summary>
	''' Enables replacing only when there are results and the replace text differs from the search
	''' text under the current case option. Same length plus StartsWith means the two texts are
	''' equal. For example, "Kopf" and "kopf" count as equal when case is ignored, so the buttons
	''' are disabled. btnSR also needs the current entry not to have been replaced already.
	''' </summary>
	Private Sub CheckIfReplace()
		If Not _nFind Is Nothing Then
			If _nFind.Count > 0 And (txtreplace.Text.Length = txtSearch.Text.Length AndAlso txtSearch.Text.StartsWith(txtreplace.Text, If(chkOptionCompare.Checked, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase))) = False Then
				If Not _nFind(_inFind) Is Nothing Then
					btnSR.Enabled = True
				End If
				btnSRAll.Enabled = True
				txtreplace.Enabled = True
				btnSearch.Enabled = True
				_Label1_1.Enabled = True
			Else
				btnSR.Enabled = False
				btnSRAll.Enabled = False
			End If
		Else
			btnSR.Enabled = False
			btnSRAll.Enabled = False
		End If
	End Sub
    ''' <summary>
    ''' Replaces in one node's row name. LastSel is ByRef so an "always" answer carries over to
    ''' later nodes in btnSRAll. n is cleared when a replace happened, so btnSR can mark the entry
    ''' as done.
    ''' </summary>
    Private Sub ReplaceNodeLS(ByRef n As TreeNode, ByRef LastSel As dlgYesNoAlways.enumYesNoAlways)
        Dim blnNew As Boolean
        Dim replaced As Boolean
        Dim lLS As dsRep.LeitsymptomeRow
        Dim lsID As Integer
        Dim ltxtreplace As Integer
        Dim lStart As Integer = 1
        Dim found As Integer = 0
        If n IsNot Nothing Then
            lLS = CType(n.Tag, dsRep.LeitsymptomeRow)
            Dim lsNameOld As String = lLS.Name
            tslbl1.Text = GetLang("replacing", "ersetzt ", Me) & " " & lsNameOld
            My.Application.DoEvents()
            lsID = lLS.ID
            replaced = False

            ' InStr is 1-based and returns 0 for no match. The compare method follows
            ' chkOptionCompare.
            found = InStr(lStart, lsNameOld, txtSearch.Text, If(chkOptionCompare.CheckState = Windows.Forms.CheckState.Checked, CompareMethod.Binary, CompareMethod.Text))
            ' An empty replace text gets -1, a position InStr never returns, so it never counts as
            ' already present.
            If txtreplace.Text.Trim = "" Then
                ltxtreplace = -1
            Else
                ltxtreplace = InStr(lStart, lsNameOld, txtreplace.Text, If(chkOptionCompare.CheckState = Windows.Forms.CheckState.Checked, CompareMethod.Binary, CompareMethod.Text))
            End If
            ' In regex mode a plain-text miss is normal, so found is forced to 1 and the replace
            ' position to 0. Because they differ, the regex replace runs without the "already
            ' present" prompt.
            If chkRegEx.Checked Then
                If found = 0 Then
                    found = 1
                    ltxtreplace = 0
                End If
            End If
            If found > 0 Then
                lStart = found + Len(txtreplace.Text)
                ' If the replace text already starts where the search text starts, the user is
                ' asked first. For example, with search "Kopf", replace "Kopfschmerz" and name
                ' "Kopfschmerz links", both are found at position 1.
                If found <> ltxtreplace Then
                    ' lsNameOld is passed ByRef, so from here on it holds the new name, and that
                    ' new name is what UpdateLS receives.
                    searchReplace(lsNameOld)
                    replaced = True
                Else
                    If LastSel <> dlgYesNoAlways.enumYesNoAlways.alwaysno And LastSel <> dlgYesNoAlways.enumYesNoAlways.alwaysyes Then
                        LastSel = dlgYesNoAlways.Alert(String.Format(GetLang("TextDouble", "Text ist bereits im Leitsymptom {0} vorhanden! " & vbCrLf & "Ersetzen?", Me), lsNameOld))
                    End If
                    If LastSel = dlgYesNoAlways.enumYesNoAlways.alwaysyes Or LastSel = dlgYesNoAlways.enumYesNoAlways.yes Then
                        searchReplace(lsNameOld)
                        replaced = True
                    End If
                End If
                If LastSel = dlgYesNoAlways.enumYesNoAlways.Cancel Or LastSel = dlgYesNoAlways.enumYesNoAlways.Cancel Then
                    Exit Sub
                End If
                gStatus = "frmSRLSS.ReplaceNodeLSUpdateLS " & CStr(lsID)
                If replaced Then
                    _frmMain.UpdateLS(lLS, lsNameOld, blnNew, Nothing)
                    n = Nothing
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works the same way as ReplaceNodeLS but on a symptom row's text. The changed text goes to
    ''' UpdateSymptomText, and errors are routed to HandleError.
    ''' </summary>
    Private Sub ReplaceNodeSympt(ByRef n As TreeNode, ByRef LastSel As dlgYesNoAlways.enumYesNoAlways)
        gStatus = "_frmSRLSS.SRSymptome Start"
        Dim lSympt As dsRep.SymptomeRow
        Dim found As Integer
        Dim ltxtreplace As Integer
        Dim lStart As Integer
        Dim ErrMsgbuf As String = ""
        Dim replaced As Boolean
        Dim symptID As Integer
        If n IsNot Nothing Then
            Try
                lStart = 1
                found = 0
                lSympt = CType(n.Tag, dsRep.SymptomeRow)
                Dim symptText As String = lSympt.Text
                tslbl1.Text = GetLang("replacing", "ersetzt ", Me) & " " & symptText
                My.Application.DoEvents()
                symptID = lSympt.ID
                replaced = False
                ' 1-based position, or 0 for no match; binary compare only when chkOptionCompare
                ' is checked.
                found = InStr(lStart, symptText, txtSearch.Text, If(chkOptionCompare.CheckState = Windows.Forms.CheckState.Checked, CompareMethod.Binary, CompareMethod.Text))
                If txtreplace.Text.Trim = "" Then
                    ltxtreplace = -1
                Else
                    ltxtreplace = InStr(lStart, symptText, txtreplace.Text, If(chkOptionCompare.CheckState = CheckState.Checked, CompareMethod.Binary, CompareMethod.Text))
                End If
                If chkRegEx.Checked Then
                    If found = 0 Then
                        found = 1
                        ltxtreplace = 0
                    End If
                End If
                If found > 0 Then
                    lStart = found + Len(txtreplace.Text)
                    ' Equal positions mean the replace text is already present where the search
                    ' text starts, so the user is prompted unless an "always" answer was given
                    ' earlier.
                    If found <> ltxtreplace Then
                        ' symptText is ByRef here and holds the replaced text after this call.
                        searchReplace(symptText)
                        replaced = True
                    Else
                        If LastSel <> dlgYesNoAlways.enumYesNoAlways.alwaysno And LastSel <> dlgYesNoAlways.enumYesNoAlways.alwaysyes Then
                            LastSel = dlgYesNoAlways.Alert(String.Format(GetLang("SympTextDouble", "Text ist bereits in Symptom {0} vorhanden! " & vbCrLf & "Ersetzen?", Me), symptText))
                        End If
                        If LastSel = dlgYesNoAlways.enumYesNoAlways.alwaysyes Or LastSel = dlgYesNoAlways.enumYesNoAlways.yes Then
                            searchReplace(symptText)
                            replaced = True
                        End If
                    End If
                    If LastSel = dlgYesNoAlways.enumYesNoAlways.Cancel Or LastSel = dlgYesNoAlways.enumYesNoAlways.Cancel Then
                        Exit Sub
                    End If
                    If replaced Then
                        _frmMain.UpdateSymptomText(lSympt, symptText, Nothing, Nothing)
                        n = Nothing
                    End If
                End If
            Catch ex As Exception
                HandleError(ex, "_frmSRLSS.SRSymptome")
            Finally
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Tests grandchildren of n. Only the first occurrence in each node's text is checked for
    ''' whole-word boundaries.
    ''' </summary>
    Private Sub SearchSubKeysSympt(ByRef n As TreeNode, ByVal ltxtSearch As String)
        Dim loc As Integer
        If n.Nodes.Count > 0 Then
            Dim m As Match
            For Each sub1 As TreeNode In n.Nodes
                For Each sub2 As TreeNode In sub1.Nodes
                    If Not chkRegEx.Checked Then
                        ' IndexOf gives a 0-based position, which ChkFoundWholeWord expects.
                        loc = sub2.Text.IndexOf(ltxtSearch, If(chkOptionCompare.Checked, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase))
                        If loc > -1 Then
                            ChkFoundWholeWord(sub2, ltxtSearch, loc)
                        End If
                    Else
                        ' The matched text, not the pattern, is passed on, so the whole-word test
                        ' uses the real length of the match.
                        m = _Regex.Match(sub2.Text)
                        If m.Success Then
                            loc = m.Index
                            ChkFoundWholeWord(sub2, m.Value, loc)
                        End If
                    End If
                Next sub2
            Next sub1
        End If
    End Sub
    ''' <summary>
    ''' Works the same as SearchSubKeysSympt, but on the direct children of n.
    ''' </summary>
    Private Sub SearchSubKeysLS(ByRef n As TreeNode, ByVal ltxtSearch As String)
        Dim loc As Integer
        If n.Nodes.Count > 0 Then
            Dim m As Match
            For Each sub1 As TreeNode In n.Nodes
                If Not chkRegEx.Checked Then
                    loc = sub1.Text.IndexOf(ltxtSearch, If(chkOptionCompare.Checked, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase))
                    If loc > -1 Then
                        ChkFoundWholeWord(sub1, ltxtSearch, loc)
                    End If
                Else
                    m = _Regex.Match(sub1.Text)
                    If m.Success Then
                        loc = m.Index
                        ChkFoundWholeWord(sub1, m.Value, loc)
                    End If
                End If
            Next sub1
        End If
    End Sub
    ''' <summary>
    ''' Rewrites s in place; callers rely on the ByRef change to get the new text.
    ''' </summary>
    Private Sub SearchReplace(ByRef s As String)
        If Not chkRegEx.Checked Then
            tslbl1.Text = GetLang("Replacing", "Ersetzt ", Me) & " " & s
            If chkHoleWord.Checked Then
                s = ReplaceWholeWord(s, txtSearch.Text, txtreplace.Text, chkOptionCompare.Checked)
            Else
                s = Replace(s, txtSearch.Text, txtreplace.Text, , , If(chkOptionCompare.Checked, CompareMethod.Binary, CompareMethod.Text))
            End If
        Else
            tslbl1.Text = GetLang("Replacing", "Ersetzt ", Me) & " " & s
            ' Replaces every regex match, and $n in the replace text refers to captured groups.
            s = _Regex.Replace(s, txtreplace.Text)
        End If
    End Sub
    ''' <summary>
    ''' found is a 0-based position. In whole-word mode, the match must start the text or follow one
    ''' of space, comma, period or semicolon, and must end the text or be followed by one of them.
    ''' For example, with search "Kopf" in "Kopf, links", the character at 4 is "," so the node is
    ''' kept; in "Kopfschmerz" the character at 4 is "s", so it is rejected.
    ''' </summary>
    Private Sub ChkFoundWholeWord(ByVal n As TreeNode, ByVal ltxtSearch As String, ByVal found As Integer)
        Dim lLeft, lRight, lFound As Boolean
        If chkHoleWord.Checked = False Then
            lFound = True
        Else
            If found = 0 Then
                lLeft = True
            Else
                If " ,.;".IndexOf(n.Text.Substring(found - 1, 1)) > -1 Then
                    lLeft = True
                End If
            End If
            If found + ltxtSearch.Length = n.Text.Length Then
                lRight = True
            Else
                If " ,.;".IndexOf(n.Text.Substring(found + ltxtSearch.Length, 1)) > -1 Then
                    lRight = True
                End If
            End If
            If lLeft And lRight Then
                lFound = True
            End If
        End If
        If lFound Then
            _nFind.Add(n)
            ' Keeps _inFind equal to the hit count during a search, which SRLS and SRSymptome use
            ' to report totals.
            _inFind = _nFind.Count
        End If
    End Sub
	Private Sub txtreplace_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtreplace.Enter
		' Selects the whole replace text on entry, so typing overwrites it.
		If Len(txtreplace.Text) > 0 Then
			txtreplace.SelectionStart = 0
			txtreplace.SelectionLength = Len(txtreplace.Text)
			txtreplace.Focus()
		End If
	End Sub
	Private Sub frmSRLSS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		' A user close only hides the form, so the instance and its results stay for the next use;
		' a close during shutdown goes ahead.
		If e.CloseReason = CloseReason.UserClosing AndAlso gShutdown = False Then
			e.Cancel = True
			Me.Hide()
		End If
	End Sub
	Private Sub frmSRLSS_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
	End Sub
	Private Sub chkRegEx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRegEx.CheckedChanged
		If chkRegEx.Checked Then
			btnShowRegExReplace.Enabled = True
			btnShowRegExSearch.Enabled = True
		Else
			btnShowRegExReplace.Enabled = False
			btnShowRegExSearch.Enabled = False
			' Dropping the Regex here keeps a stale pattern from being used once plain mode is
			' back.
			_Regex = Nothing
		End If
		' Reruns the text handler so results are reset and, in regex mode, the pattern is
		' compiled.
		txtSearch_TextChanged(sender, e)
	End Sub
	Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
		tslbl1.Text = ""
		' Any edit discards earlier results, because they belong to the old search text.
		If txtSearch.Text.Length > 0 Then
			_blnSearchNext = False
			Me._nFind.Clear()
			Me._inFind = 0
			CheckIfReplace()
			btnSearch.Text = GetLang("Search", "Suchen", Me)
			If chkRegEx.Checked Then
				Try
					' Case is ignored unless chkOptionCompare is checked, the same rule as the
					' plain-text search. An invalid pattern shows the parser message in the status
					' label and disables searching.
					_Regex = New Regex(txtSearch.Text, If(chkOptionCompare.Checked, System.Text.RegularExpressions.RegexOptions.None, System.Text.RegularExpressions.RegexOptions.IgnoreCase))
					Me.btnSearch.Enabled = True
					Me.tslbl1.Text = ""
				Catch ex As Exception
					tslbl1.Text = ex.Message
					btnSearch.Enabled = False
					_Regex = Nothing
				End Try
			Else
				btnSearch.Enabled = True
			End If
		Else
			btnSearch.Enabled = False
		End If
		tspb1.Value = 0
	End Sub
	Private Sub btnShowRegExReplace_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnShowRegExReplace.MouseDown
		' Opens the menu at the mouse position on the button.
		cmnuRegExReplace.Show(Me.btnShowRegExReplace.PointToScreen(e.Location))
	End Sub
	Private Sub btnShowRegExSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnShowRegExSearch.MouseDown
		cmnuRegExSearch.Show(Me.btnShowRegExSearch.PointToScreen(e.Location))
	End Sub
    Private Sub frmSRLSS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnSearch.Enabled = False
        btnShowRegExReplace.Enabled = False
        btnShowRegExSearch.Enabled = False
        ' _nFind is empty at load, so this disables both replace buttons.
        CheckIfReplace()
    End Sub
	''' <summary>
	''' Replaces in every found node in order, using the row type in Tag to pick the handler. One
	''' LastSel is shared across nodes, so an "always" answer stops further prompts and Cancel stops
	''' the loop.
	''' </summary>
	Private Sub btnSRAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSRAll.Click
		Dim intFindCount As Integer
		Dim LastSel As dlgYesNoAlways.enumYesNoAlways
		If Trim(txtreplace.Text) = "" Then
			Dim frm As Form = Me
			If MsgBox(GetLang("ReallyReplaceTextByEmpty", "Wollen sie den Suchtext wirklich durch nichts ersetzen", frm), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
				Exit Sub
			End If
		End If
		Me.tspb1.Maximum = Me._nFind.Count
		Try
			' Tree redraws are suspended during the batch; Finally makes sure both trees are
			' resumed even after an error.
			_frmMain.tvMed.BeginUpdate()
			_frmMain.lfrmSymptome.tvSympt.BeginUpdate()
			For Each n As TreeNode In _nFind
				intFindCount += 1
				tspb1.Value = intFindCount
				If n IsNot Nothing Then
					If TypeOf n.Tag Is dsRep.LeitsymptomeRow Then
						ReplaceNodeLS(n, LastSel)
					ElseIf TypeOf n.Tag Is dsRep.SymptomeRow Then
						ReplaceNodeSympt(n, LastSel)
					End If
				End If
				If LastSel = dlgYesNoAlways.enumYesNoAlways.Cancel Then
					Exit For
				End If
			Next n
		Catch ex As Exception
			HandleError(ex, "frmSRLSS.btnSRALL_Click")
		Finally
			_frmMain.tvMed.EndUpdate()
			_frmMain.lfrmSymptome.tvSympt.EndUpdate()
			Dim frm As Form = Me
			tslbl1.Text = GetLang("Finished", "Fertig", frm)
		End Try
		' Results are discarded after a batch replace, so a new search is needed before replacing
		' again.
		Me._nFind.Clear()
		Me._inFind = 0
		_blnSearchNext = False
		If String.IsNullOrEmpty(txtSearch.Text) Then
			btnSearch.Enabled = False
		Else
			btnSearch.Enabled = True
		End If
		Dim frm1 As Form = Me
		btnSearch.Text = GetLang("Search", "Suchen", frm1)
		CheckIfReplace()
	End Sub
	''' <summary>
	''' Replaces only in the current entry. LastSel starts fresh on each click, so the "already
	''' present" prompt can appear every time.
	''' </summary>
	Private Sub btnSR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSR.Click
		Dim LastSel As dlgYesNoAlways.enumYesNoAlways
		Dim n As TreeNode
		If Trim(txtreplace.Text) = "" Then
			Dim frm As Form = Me
			If MsgBox(GetLang("ReallyReplaceTextByEmpty", "Wollen sie den Suchtext wirklich durch nichts ersetzen", frm), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
				Exit Sub
			End If
		End If
		If _nFind.Item(_inFind) IsNot Nothing Then
			n = _nFind.Item(_inFind)
			If TypeOf n.Tag Is dsRep.LeitsymptomeRow Then
				ReplaceNodeLS(n, LastSel)
			ElseIf TypeOf n.Tag Is dsRep.SymptomeRow Then
				ReplaceNodeSympt(n, LastSel)
			End If
			If n Is Nothing Then
				btnSR.Enabled = False
			End If
			' Writes back the entry, which is Nothing after a replace. Later steps of SearchNext
			' skip it, and this lets btnSearch_Click detect when every entry has been replaced.
			_nFind.Item(_inFind) = n
		Else
			btnSR.Enabled = False
		End If
		Dim frm1 As Form = Me
		tslbl1.Text = GetLang("Finished", "Fertig", frm1)
	End Sub
	Private Sub chkOptionCompare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOptionCompare.CheckedChanged
		' Changing the case option resets results and recompiles the Regex with the new IgnoreCase
		' setting.
		txtSearch_TextChanged(sender, e)
	End Sub
	Private Sub chkHoleWord_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHoleWord.CheckedChanged
		' Changing whole-word mode resets results, since they were filtered under the old setting.
		txtSearch_TextChanged(sender, e)
	End Sub
End Class
