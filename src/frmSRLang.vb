' Implements a search-and-replace window over a TreeView whose nodes carry XmlNode tags, so edits
' reach both the tree text and the XML behind it. Search and Search_Replace show the window beside
' the owner and keep pumping messages until FormClosing sets _Closed, then return _Changed through
' the ByRef argument. A search walks every root node and its descendants, collecting matches into
' _nFind; SearchNext and GotoNextNode then step through that list and select the current hit.
' SearchReplace edits one hit and empties its slot, and CheckIfReplace recomputes which replace
' buttons are usable after nearly every state change.
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Xml
Imports System.Text.RegularExpressions
Imports System.Runtime.CompilerServices
Imports Nordevel.net.T.SQLITE.modGlobal
Imports System.Resources

#Region "Suchen und Ersetzen für Sprachdatei"
''' <summary>
''' Every TreeNode searched here is expected to hold an XmlNode in its Tag, because CheckIfReplace
''' and SearchReplace cast Tag to XmlNode and branch on its NodeType.
''' </summary>
Friend Class frmSRLang

    ''' <summary>
    ''' Findet jeden Node welcher text in seinem text beinhaltet. Die gefundenen Nodes werden auch in der private Variable _nFind(in TreeNode()), welche immer nur diese Nodes beinhaltet, gesammelt. Die Anzahl der Nodes ist in _inFind. die gefundenen Nodes
    ''' </summary>
    ''' <remarks>wird später in GotoNextNode als Index für _nFind(in TreeNode()) verwendet.
    ''' Als Import für diesen Dialog dient ReadXML</remarks>
    Private _nFind() As TreeNode
    ''' <summary>
    ''' Anzahl der Findungen ( Anzahl Elemente von _nFind(in TreeNode()) ) In dieser Variable wird die Anzahl der Findungen gespeichert, welche alle in der private Variable _nFind (in TreeNode()) gespeichert werden, nahdem die Nodes durchsucht worden sind.
    ''' </summary>
    Private _inFind As Integer
    ''' <summary>
    ''' TVLang wird aus ReadXML und ReadZdaten ausgelesen und enthält die Kopie aller Nodes von der aktuell geöffneten Sprachdatei. Da ein TreeView nicht als Optional-Variable übergeben werden kann.
    ''' </summary>
    Dim tvLang As TreeView
    ''' <summary>
    ''' besagt ob irgend ein Eintrag wärend des Search or Replace in der Sprachdatei geändert wurde
    ''' </summary>
    Friend Property Changed() As Boolean
        Get
            Return _Changed
        End Get
        Set(ByVal Value As Boolean)
            _Changed = Value
        End Set
    End Property
    Private _Changed As Boolean

    ''' <summary>
    ''' Set by FormClosing; the message loop in Search and Search_Replace spins until it turns True.
    ''' </summary>
    Private _Closed As Boolean

    ''' <summary>
    ''' True once a search has produced hits, which makes btnSearch step through _nFind instead of
    ''' searching again; cleared when the search text changes or the list runs empty.
    ''' </summary>
    Private _blnSearchNext As Boolean

    ''' <summary>
    ''' Regex zum Suchen/Ersetzen
    ''' </summary>
    Private _RegEx As Regex

    ''' <summary>
    ''' Holds a MouseEventArgs value for the form.
    ''' </summary>
    Private _LastEMove As MouseEventArgs

    ''' <summary>
    ''' Inizialisiert den Dialog
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Friend Sub InitLang()
        Dim i As Integer
        Dim t As ToolStripItem
        Dim tn As XmlNode
        Dim xDOC As New XmlDocument
        Dim s As String
        Dim d As XmlNode
        Dim c As String

        modGlobal.InitLang(Me, 0)

        ' German uses the base help file name. Any other language inserts its name, e.g. "English"
        ' gives "Nordevel.Net.T.English.chm".
        Me.Help.HelpNamespace = "Nordevel.Net.T." & If(Language(True) = "Deutsch", "", Language(True) & ".") & "chm"

        ' Each child of the root element must contain character and description elements, since
        ' their InnerText is read without a check and a missing element makes Item return Nothing.
        xDOC.Load(RegexSyntaxFile())

        d = xDOC.Item("root")

        cmnuRegExSearch.Items.Clear()
        cmnuRegExSearch.ShowItemToolTips = True
        For Each tn In d.ChildNodes
            s = tn.Item("character").InnerText
            If s = "k" Then
                Debugger.Break()
            End If
            c = tn.Item("description").InnerText
            LineBreak(c)
            ' The trimmed character text becomes both the item caption and the text inserted into
            ' txtSearch when the item is clicked.
            t = cmnuRegExSearch.Items.Add(s.Trim)
            t.ToolTipText = c
            t.AutoToolTip = False
            AddHandler t.Click, AddressOf CMnuRegExSearchMenuItem_Click
        Next
        cmnuRegExSearch.Items.Add(New ToolStripSeparator)
        ' The credits entry gets its tooltip from the first comment node among the document's
        ' top-level children; if there is none it keeps no tooltip.
        t = cmnuRegExSearch.Items.Add(GetLang("Credits", "Credits", Me))
        tn = xDOC.FirstChild
        While (Not tn Is Nothing AndAlso tn.NodeType <> XmlNodeType.Comment)
            tn = tn.NextSibling
            If tn Is Nothing Then
                Exit While
            End If
        End While
        If Not IsNothing(tn) Then
            t.ToolTipText = tn.InnerText
        End If
        AddHandler t.Click, AddressOf CMnuRegExSearchCreditsItem_Click

        cmnuRegExReplace.ShowItemToolTips = True
        cmnuRegExReplace.Items.Clear()
        ' Adds $1 to $9 as replacement tokens; Regex.Replace substitutes them with the text of the
        ' matching capture group.
        For i = 1 To 9
            t = cmnuRegExReplace.Items.Add("$" & i)
            t.ToolTipText = "Loads Text in () from search."
            AddHandler t.Click, AddressOf CMnuRegExReplaceMenuItem_Click
        Next

    End Sub

    Private Sub CMnuRegExSearchMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' SelectedText replaces the current selection, or inserts at the caret when nothing is
        ' selected.
        txtSearch.SelectedText = CType(sender, ToolStripItem).Text
    End Sub

    Private Sub CMnuRegExSearchCreditsItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        MsgBox(CType(sender, ToolStripItem).ToolTipText)
    End Sub

    Private Sub CMnuRegExReplaceMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        txtreplace.SelectedText = CType(sender, ToolStripItem).Text
    End Sub


    ''' <summary>
    ''' zeigt den Dialog 
    ''' </summary>
    ''' <param name="tv">Das TreeView-Objekt, auf dem die Suchen und Ersetzen durchgeführt werden soll</param>
    ''' <param name="Changed">besagt ob der Eintrag schon geändert wurde. wird an den aufrufenden Dialog zurückgegeben\</param>
    ''' <remarks>wird aus ReadXML();ReadZDaten();ImportFDaten(); und ExportFDaten() aufgerufen</remarks>
    Friend Sub Search(ByRef tv As TreeView, ByRef Changed As Boolean, ByVal Owner As frmImportLang)
        ' The caller's flag is seeded into _Changed so an earlier unsaved change is not lost when
        ' this session changes nothing.
        _Changed = Changed
        _Closed = False
        mnuReplaceOn.Checked = False
        ' Recomputed here so the replace buttons reflect the mode just set, before the form is
        ' visible.
        CheckIfReplace()
        tvLang = tv
        Me.Show()
        ' Places the window flush against the right edge of the owner, top-aligned with it.
        Me.SetBounds(Owner.Left + Owner.Width, Owner.Top, Me.Width, Me.Height)
        ' Blocks the caller without a modal dialog; the loop ends only when FormClosing sets
        ' _Closed, after which the final change state is handed back.
        Do : My.Application.DoEvents()
        Loop Until _Closed
        Changed = _Changed
    End Sub

    ''' <summary>
    ''' zeigt den Dialog nun aber mit Ersetzen an
    ''' </summary>
    ''' <param name="tv">Das TreeView-Objekt, auf dem die Suchen und Ersetzen durchgeführt werden soll</param>
    ''' <param name="Changed">besagt ob der Eintrag schon geändert wurde. wird an den aufrufenden Dialog zurückgegeben\</param>
    ''' <remarks>wird aus ReadXML();ReadZDaten();ImportFDaten(); und ExportFDaten() aufgerufen</remarks>
    Friend Sub Search_Replace(ByRef tv As TreeView, ByRef Changed As Boolean, ByVal Owner As frmImportLang)
        _Changed = Changed
        _Closed = False
        mnuReplaceOn.Checked = True
        CheckIfReplace()
        tvLang = tv
        Me.Show()
        Me.SetBounds(Owner.Left + Owner.Width, Owner.Top, Me.Width, Me.Height)
        Do : My.Application.DoEvents()
        Loop Until _Closed
        Changed = _Changed
    End Sub

    Private Sub frmSRLang_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Set before the cancel check, so hiding the window on a user close still releases the
        ' waiting Search call.
        _Closed = True
        ' A user close outside a global shutdown is cancelled and the form only hidden, so the
        ' same instance can be shown again later.
        If e.CloseReason = CloseReason.UserClosing And Not gShutdown Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub frmSRLSS_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        If txtSearch.Text.Length > 0 Then
            _blnSearchNext = False
            ' Any edit to the search text discards the previous result list, so the next click
            ' starts a fresh search.
            ReDim _nFind(-1)
            _inFind = 0
            CheckIfReplace()
            btnSearch.Text = GetLang("Search", "Suchen", Me)
            ' In regex mode the pattern is compiled right away; case is ignored unless
            ' chkOptionCompare is checked. An invalid pattern shows the parser message in the
            ' status label and disables Search.
            If (Not chkRegEx.Checked) AndAlso (txtSearch.Text.Length > 0) Then
                btnSearch.Enabled = True
            Else
                Try
                    _RegEx = New Regex(txtSearch.Text, If(chkOptionCompare.Checked, RegexOptions.None, RegexOptions.IgnoreCase))
                    btnSearch.Enabled = True
                    tslbl1.Text = ""
                Catch ex As Exception
                    tslbl1.Text = ex.Message
                    btnSearch.Enabled = False
                    _RegEx = Nothing
                End Try
            End If
        Else
            btnSearch.Enabled = False
        End If
        ' Keeps the status label only while an invalid regex message is showing; otherwise it is
        ' cleared.
        If Not (chkRegEx.Checked AndAlso txtSearch.Text.Length > 0 AndAlso _RegEx Is Nothing) Then
            tslbl1.Text = ""
        End If
        tspb1.Value = 0

    End Sub

    ''' <summary>
    ''' The search text of the last full search; comparing it with the box decides between stepping
    ''' and searching again.
    ''' </summary>
    Dim bd As String
    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Dim nFind As TreeNode = Nothing, i As Integer, cancel As Boolean
        ' Same text with hits pending means step mode: SearchNext is repeated until it yields a
        ' non-empty slot, because replaced hits are set to Nothing.
        If (bd = txtSearch.Text) And _blnSearchNext Then
            Do While nFind Is Nothing
                i = i + 1
                nFind = SearchNext(1, cancel)
                ' i counts attempts; once it equals the number of slots (upper bound plus one)
                ' without a node, every hit has been replaced. A user cancel at the wrap prompt
                ' leaves the same way but without the message.
                If nFind Is Nothing AndAlso (i = _nFind.GetUpperBound(0) + 1) OrElse cancel Then
                    If Not cancel Then
                        MsgBox(GetLang("AllEntriesReplaced", "Alle Einträge wurden ersetzt!", "general"))
                    End If
                    ReDim _nFind(-1)
                    _inFind = 0
                    ' Called on the emptied list, SearchNext resets the button to Search mode and
                    ' clears _blnSearchNext.
                    SearchNext()
                    Exit Do
                End If
            Loop
        Else
            bd = txtSearch.Text
            ' A full search needs non-empty text, plus a compiled pattern when regex mode is on.
            If Not String.IsNullOrEmpty(bd) And If(chkRegEx.Checked, Not _RegEx Is Nothing, True) Then
                _inFind = 0
                If tvLang.Nodes.Count > 0 Then
                    ReDim _nFind(-1)
                    nFind = tvLang.Nodes(0)
                    SearchSubKeys(nFind, bd)
                    ' Moves across the root level through NextNode; SearchSubKeys descends into
                    ' each root's subtree.
                    Do While Not nFind.NextNode Is Nothing
                        nFind = nFind.NextNode
                        SearchSubKeys(nFind, bd)
                    Loop
                    MsgBox(_inFind & " " & GetLang("NodesFound", "Nodes gefunden", Me))
                    If _inFind > 0 Then
                        _blnSearchNext = True
                        btnSearch.Text = GetLang("SearchNext", "weitersuchen", Me)
                        ' From here _inFind stops being the hit count and becomes the index of the
                        ' current hit, starting at the first.
                        _inFind = 0
                        CheckIfReplace()
                        tvLang.SelectedNode = _nFind(_inFind)
                        tvLang.SelectedNode.EnsureVisible()
                    End If
                Else
                    MsgBox(GetLang("NoNodes", "Keine Nodes!", Me))
                End If
            End If
        End If
    End Sub
    Private Sub SearchSubKeys(ByRef n As TreeNode, ByVal ltxtSearch As String)
        Dim found As Integer
        If Not chkRegEx.Checked Then
            ' Case-sensitive only when chkOptionCompare is checked. Only the first occurrence in
            ' the node text is passed on to the whole-word test.
            found = n.Text.IndexOf(ltxtSearch, If(chkOptionCompare.Checked, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase))
            If found > -1 Then
                ChkFoundWholeWord(n, ltxtSearch, found)
            End If
        Else
            ' The matched text, not the pattern, is used for the whole-word test, so the bounds
            ' test uses the real match length.
            Dim m As Match = _RegEx.Match(n.Text)
            If m.Success Then
                found = m.Index
                ChkFoundWholeWord(n, m.Value, found)
            End If
        End If
        ' Children are searched whether or not this node matched, so hits are collected in
        ' depth-first order.
        If n.Nodes.Count > 0 Then
            Dim nsub As TreeNode
            For Each nsub In n.Nodes
                SearchSubKeys(nsub, ltxtSearch)
            Next
        End If
    End Sub
    Private Sub ChkFoundWholeWord(ByVal n As TreeNode, ByVal ltxtSearch As String, ByVal found As Integer)
        Dim chk As Boolean
        If Not chkHoleWord.Checked Then
            chk = True
        Else
            Dim chkWordStart, chkWordEnd As Boolean

            ' A match counts as a whole word when the characters before and after it are a space,
            ' comma, period or semicolon, or the text boundary. Example: "Datei" in "Die Datei,
            ' bitte" is found at 4, preceded by a space and followed by a comma at 9, so it is
            ' accepted; in "Dateien" the next character is "e", so it is rejected.
            If found = 0 Then
                chkWordStart = True
            Else
                If " ,.;".IndexOf(n.Text.Substring(found - 1, 1)) > -1 Then
                    chkWordStart = True
                End If
            End If
            If found + ltxtSearch.Length = n.Text.Length Then
                chkWordEnd = True
            Else
                If " ,.;".IndexOf(n.Text.Substring(found + ltxtSearch.Length, 1)) > -1 Then
                    chkWordEnd = True
                End If
            End If
            If chkWordStart And chkWordEnd Then
                chk = True
            End If
        End If
        If chk Then
            ' The array grows by one slot per hit; _inFind is the next free index and ends as the
            ' total count.
            ReDim Preserve _nFind(_inFind)
            _nFind(_inFind) = n
            _inFind = _inFind + 1
        End If
    End Sub

    ''' <summary>
    ''' geht zum nächsten gesuchten Node, welcher durch _inFind (in TreeNode()) gegeben ist
    ''' </summary>
    Private Function SearchNext(Optional ByVal intStep As Integer = 1, Optional ByRef blnCancel As Boolean = False) As TreeNode
        ' An empty or unset list sends control to the else branch, which returns the form to its
        ' initial search state.
        If Not _nFind Is Nothing AndAlso _nFind.GetUpperBound(0) > -1 Then
            If intStep = 1 Then
                ' Forward step with wrap-around: at the last index the user is asked whether to
                ' restart at the first hit, and answering No sets blnCancel.
                If _inFind < _nFind.GetUpperBound(0) Then
                    _inFind = _inFind + intStep
                    SearchNext = GotoNextNode()
                Else
                    If MsgBox(GetLang("LastNodeReached", "Letzter Node erreicht! Wieder bei erstem starten?", Me), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        _inFind = 0
                        SearchNext = GotoNextNode()
                    Else
                        blnCancel = True
                    End If
                End If
            ElseIf intStep = 0 Then
                ' Step 0 reselects the current hit without moving.
                SearchNext = GotoNextNode()
            ElseIf intStep = -1 Then
                ' Backward step; declining the wrap to the last hit returns Nothing but leaves
                ' blnCancel unset.
                If _inFind > 0 Then
                    _inFind = _inFind + intStep
                    SearchNext = GotoNextNode()
                Else
                    If MsgBox(GetLang("FirstNodeReached", "Erster Node erreicht! Wieder bei letzten starten?", Me), MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        _inFind = _nFind.GetUpperBound(0)
                        SearchNext = GotoNextNode()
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
            btnSearch.Text = GetLang("Search", "Suchen", Me)
            SearchNext = Nothing
            CheckIfReplace()
        End If
    End Function

    Private Function GotoNextNode() As TreeNode
        ' A slot emptied by SearchReplace is returned as Nothing without changing the selection;
        ' btnSearch_Click relies on that to skip replaced hits.
        If Not _nFind(_inFind) Is Nothing Then
            _nFind(_inFind).EnsureVisible()
            tvLang.SelectedNode = _nFind(_inFind)
        End If
        GotoNextNode = _nFind(_inFind)
        CheckIfReplace()
    End Function
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmSRLang_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An empty array with upper bound -1 lets every "GetUpperBound(0) > -1" test treat the
        ' form as having no hits yet.
        ReDim _nFind(-1)
        ' Runs the mode handler once so the replace controls match the menu check state at load.
        mnuReplaceOn_CheckedChanged(sender, e)
        btnSearch.Enabled = False
        btnShowRegExReplace.Enabled = False
        btnShowRegExSearch.Enabled = False
    End Sub

    Private Sub txtreplace_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtreplace.TextChanged
        CheckIfReplace()
    End Sub
    Private Sub CheckIfReplace()
        ' Replace is allowed only with hits present, replace mode on, and replacement text that
        ' differs from the search text under the chosen case rule. Example: searching "abc" and
        ' replacing with "ABC" while ignoring case gives equal lengths and StartsWith is True, so
        ' both replace buttons stay disabled.
        If Not _nFind Is Nothing AndAlso _nFind.GetUpperBound(0) > -1 And mnuReplaceOn.Checked And (txtreplace.Text.Length <> txtSearch.Text.Length Or Not txtSearch.Text.StartsWith(txtreplace.Text, If(chkOptionCompare.Checked, StringComparison.CurrentCulture, StringComparison.CurrentCultureIgnoreCase))) Then
            Dim n As XmlNode
            If Not _nFind(_inFind) Is Nothing Then
                n = _nFind(_inFind).Tag
                ' Only text and element nodes can be rewritten; any other node type, such as an
                ' attribute or comment, disables single replace and shows a message.
                If n.NodeType = XmlNodeType.Text OrElse n.NodeType = XmlNodeType.Element Then
                    btnSR.Enabled = True
                Else
                    btnSR.Enabled = False
                    MsgBox(GetLang("NodeNotEditable", "Nicht editierbarer Eintrag! Zum Ändern löschen!", Me))
                End If
            End If
            ' Replace All stays enabled even if the current hit is not editable, because
            ' SearchReplace skips such nodes one by one.
            btnSRAll.Enabled = True
            txtreplace.Enabled = True
            btnSearch.Enabled = True
            _Label1_1.Enabled = True
        Else
            btnSR.Enabled = False
            btnSRAll.Enabled = False
        End If
    End Sub

    Private Sub mnuReplaceOn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReplaceOn.CheckedChanged
        If Not mnuReplaceOn.Checked Then
            ' The two menu items are kept opposite; setting one raises the other's CheckedChanged,
            ' and the chain stops once they already hold opposite values.
            mnuReplaceOff.Checked = True
            btnSR.Enabled = False
            btnSRAll.Enabled = False
            txtreplace.Enabled = False
            _Label1_1.Enabled = False
            CheckIfReplace()
        Else
            mnuReplaceOff.Checked = False
            txtreplace.Enabled = True
            _Label1_1.Enabled = True
            CheckIfReplace()
        End If
    End Sub

    Private Sub mnuReplaceOff_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuReplaceOff.CheckedChanged
        mnuReplaceOn.Checked = Not mnuReplaceOff.Checked
    End Sub

    Private Sub btnSR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSR.Click
        SearchReplace(_inFind)
    End Sub

    Private Sub SearchReplace(ByVal I As Integer)
        ' Called only with an index into a non-empty list; an empty list raises
        ' ApplicationException.
        If _nFind.GetUpperBound(0) > -1 Then
            Dim nFind As TreeNode = _nFind(I)
            ' A Nothing slot was already replaced and is skipped, so repeated Replace All runs do
            ' not replace twice.
            If Not nFind Is Nothing Then
                Dim n As XmlNode = nFind.Tag
                If n.NodeType = XmlNodeType.Text OrElse n.NodeType = XmlNodeType.Element Then
                    tslbl1.Text = GetLang("Replacing", "Ersetzt ", Me) & " " & nFind.Text
                    If Not chkRegEx.Checked Then
                        ' Count -1 replaces every occurrence in the node text; with whole word on,
                        ' only occurrences bounded like in ChkFoundWholeWord. Binary is
                        ' case-sensitive and Text ignores case, matching chkOptionCompare.
                        If chkHoleWord.Checked Then
                            nFind.Text = ReplaceWholeWord(nFind.Text, txtSearch.Text, txtreplace.Text, chkOptionCompare.Checked)
                        Else
                            nFind.Text = Replace(nFind.Text, txtSearch.Text, txtreplace.Text, 1, -1, If(chkOptionCompare.Checked, CompareMethod.Binary, CompareMethod.Text))
                        End If
                        ' Text nodes take the new text as their value; elements are renamed
                        ' through clsXML.RenameXMLNode, and its return value becomes the new Tag
                        ' so later edits act on that node.
                        If n.NodeType = XmlNodeType.Text Then
                            n.Value = nFind.Text
                        Else
                            nFind.Tag = clsXML.RenameXMLNode(n, nFind.Text, nFind)
                        End If
                        _Changed = True
                        ' Emptying the slot marks the hit as done; stepping skips it, and
                        ' btnSearch_Click reports completion once no slots remain.
                        _nFind(I) = Nothing
                        btnSR.Enabled = False
                    Else
                        tslbl1.Text = GetLang("Replacing", "Ersetzt ", Me) & " " & nFind.Text
                        ' Every regex match in the node text is replaced, with $1 to $9 referring
                        ' to capture groups of the search pattern.
                        nFind.Text = _RegEx.Replace(nFind.Text, txtreplace.Text)
                        If n.NodeType = XmlNodeType.Text Then
                            n.Value = nFind.Text
                        Else
                            nFind.Tag = clsXML.RenameXMLNode(n, nFind.Text, nFind)
                        End If
                        _Changed = True
                        _nFind(I) = Nothing
                        btnSR.Enabled = False
                    End If
                End If
            End If
        Else
            Throw New ApplicationException("No Nodes!")
        End If
    End Sub
    Private Sub btnSRAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSRAll.Click
        If _nFind.GetUpperBound(0) > -1 Then
            ' Maximum equals the last index, so the bar reaches full on the final hit.
            tspb1.Maximum = _nFind.GetUpperBound(0)
            Dim i As Integer

            For i = _nFind.GetLowerBound(0) To _nFind.GetUpperBound(0)
                tspb1.Value = i
                SearchReplace(i)
            Next
        Else
            btnSR.Enabled = False
            btnSRAll.Enabled = False
        End If

    End Sub

    Private Sub chkRegEx_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRegEx.CheckedChanged
        If chkRegEx.Checked Then
            btnShowRegExReplace.Enabled = True
            btnShowRegExSearch.Enabled = True
        Else
            btnShowRegExReplace.Enabled = False
            btnShowRegExSearch.Enabled = False
            _RegEx = Nothing
        End If
        ' Switching modes recompiles or drops the pattern and discards old hits by rerunning the
        ' search-text handler.
        txtSearch_TextChanged(sender, e)
    End Sub

    Private Sub chkHoleWord_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHoleWord.CheckedChanged
        ' The whole-word filter changes which nodes match, so existing hits are discarded the same
        ' way.
        txtSearch_TextChanged(sender, e)
    End Sub

#Region "RegEx"
    Private Sub chkOptionCompare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOptionCompare.CheckedChanged
        ' Case sensitivity affects both matching and the regex options, so the pattern is rebuilt
        ' and hits are reset.
        txtSearch_TextChanged(sender, e)
    End Sub

    Private Sub btnShowRegExReplace_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnShowRegExReplace.MouseDown
        ' The click point is relative to the button and is converted to screen coordinates, so the
        ' menu opens under the cursor.
        cmnuRegExReplace.Show(btnShowRegExReplace.PointToScreen(e.Location))
    End Sub

    Private Sub btnShowRegExSearch_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnShowRegExSearch.MouseDown
        cmnuRegExSearch.Show(btnShowRegExSearch.PointToScreen(e.Location))
    End Sub

#End Region
End Class
#End Region
