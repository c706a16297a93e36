''' <summary>
''' Lets the user search Leitsymptome by name and Symptome by text, with up to three terms each, and
''' turns the filled boxes into SQL held in two query text boxes. OK builds two SELECT statements
''' and hands them to the injected frmSymptome, which fills its tree and is placed beside the main
''' form; the D variants instead build WHERE fragments over Medikamente for frmMain. The
''' collaborator forms and clsDBRep come in through write-only properties and must be set before the
''' form loads or a button is clicked. Load fills the textbox arrays that the Enter handlers index.
''' </summary>
Friend Class frmSearch
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Last search box that got focus; the insert menus write the picked name or text into it.
    ''' </summary>
    Private fTextbox As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Filled in frmSearch_Load from the designer boxes _txtLeit_0 to _txtLeit_2; each box's Tag
    ''' holds its index here.
    ''' </summary>
    Dim txtLeit(2) As System.Windows.Forms.TextBox
    Dim txtSympt(2) As System.Windows.Forms.TextBox

    Friend _clsdbRep As clsDBRep

	Dim _frmAddLS As frmAddLS
	Dim _frmAddSympt As frmAddSympt
	Dim _frmMain As frmMain
	Dim _frmSymptome As frmSymptome

    ''' <summary>
    ''' Each setter stores a collaborator: Load uses _clsdbRep, OK uses _frmSymptome and _frmMain,
    ''' and the insert menus use _frmAddLS and _frmAddSympt.
    ''' </summary>
    Friend WriteOnly Property lfrmSymptome() As frmSymptome
        Set(ByVal Value As frmSymptome)
            _frmSymptome = Value
        End Set
    End Property
    Friend WriteOnly Property lfrmMain() As frmMain
        Set(ByVal Value As frmMain)
            _frmMain = Value
        End Set
    End Property
    Friend WriteOnly Property lfrmAddSympt() As frmAddSympt
        Set(ByVal Value As frmAddSympt)
            _frmAddSympt = Value
        End Set
    End Property
    Friend WriteOnly Property lfrmAddLS() As frmAddLS
        Set(ByVal Value As frmAddLS)
            _frmAddLS = Value
        End Set
    End Property
    Friend WriteOnly Property lclsDBRep() As clsDBRep
        Set(ByVal Value As clsDBRep)
            _clsdbRep = Value
        End Set
    End Property

    Friend Sub InitLang()
        modGlobal.InitLang(Me, 0)

        ' For "Deutsch" the file is "Nordevel.Net.T.chm". For "English" it is
        ' "Nordevel.Net.T.English.chm".
        Help.HelpNamespace = "Nordevel.Net.T." & IIf(Language = "Deutsch", "", Language & ".") & "chm"

    End Sub


    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Hide()
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' gStatus is set as a breadcrumb so the error text below can show how far the click got.
        On Error GoTo ERR_Renamed
        gStatus = "_frmSearch.btnOK_Click Start"

        ' Both builders run first, because InitTreeviewBySQL reads their results from txtQueryLeit
        ' and txtQuerySympt.
        Call buildqueryLeit()
        Call buildquerysympt()
        ' Turns the query menu item on so frmSymptome is marked as showing a query result.
        If Not _frmSymptome.mnuQueryOn.Checked Then _frmSymptome.mnuQueryOn.Checked = True

        Me.Hide()

        gStatus = "Call frmSymptome.InitTreeviewBySQL: " & txtQueryLeit.Text & " " & txtQuerySympt.Text
        _frmSymptome.InitTreeviewBySQL(txtQueryLeit.Text, txtQuerySympt.Text)

        _frmSymptome.Show()

        ' Only X and Y are applied, so the zero width and height are ignored and the window sits
        ' just right of the main form with the same top.
        _frmSymptome.SetBounds(_frmMain.Left + _frmMain.Width, _frmMain.Top, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)

        Exit Sub
ERR_Renamed:
        Dim errText As String = "Status: " & gStatus & vbCrLf & "Fehler in _frmSearch.btnOK_Click" & vbCrLf & MakeErrText(Err)

        'Global Error Handling
        If gDebug Then
            ' In debug mode choosing Abort ends the whole program; Retry and Ignore fall through
            ' to logging.
            If MsgBox(errText, MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical, "Fehler! in Programmversion " & APPVersion()) = MsgBoxResult.Abort Then End
        End If
        My.Application.Log.WriteEntry(errText, TraceEventType.Error)

        gStatus = "xxxErrHandler"

    End Sub
    Private Sub buildqueryLeit()

        On Error GoTo ERR_Renamed
        gStatus = "_frmSearch.buildqueryLeit Start"
        Dim counter As Integer
        Dim hquery As String = ""
        Dim hquery2 As String

        'Building Query for having the name
        txtQueryLeit.Text = ""
        For counter = 0 To 2
            ' The trimmed text is written back into the box, so blank or space-only boxes are
            ' skipped and stay empty.
            txtLeit(counter).Text = Trim(txtLeit(counter).Text)
            If txtLeit(counter).Text <> "" Then
                ' Terms are ORed, so a row matches if its Name contains any entered term.
                If hquery.Length > 0 Then hquery &= "OR "
                If Not chkWholeWord.Checked Then
                    ' Substring match; with terms X and Z this yields "(Name like '%X%') OR (Name
                    ' like '%Z%') ", each term first passed through MakeFitForQuery.
                    hquery2 = "(Name like '%" & MakeFitForQuery(txtLeit(counter).Text, True) & "%') "
                Else
                    ' Whole-word mode uses \b word boundaries in a REGEXP match instead of LIKE
                    ' wildcards.
                    hquery2 = "(Name REGEXP '\b" & MakeFitForQuery(txtLeit(counter).Text, True) & "\b') "
                End If

                hquery = hquery & hquery2
            End If
        Next

        If hquery <> "" Then
            txtQueryLeit.Text = "Select * from Leitsymptome where (" & hquery & ") ORDER BY Name"
        Else
            ' txtQueryLeit was cleared above, so this branch always applies when no term was
            ' entered and sets a fixed LIKE pattern instead of leaving the query empty.
            If txtQueryLeit.Text = "" Then txtQueryLeit.Text = "Select * from Leitsymptome where (Name LIKE 'vxvnsdh') ORDER BY Name"
        End If

        Exit Sub
ERR_Renamed:
        Dim errText As String = "Status: " & gStatus & " //Fehler in _frmSearch.buildqueryLeit" & MakeErrText(Err)
        gStatus = "xxxErrHandler"
        ' The collected status and error text are handed to RaiseError rather than shown here.
        Call RaiseError(&H80040748, errText, APPVersion())

    End Sub
    ''' <summary>
    ''' Builds a WHERE fragment on Medikamente IDs, with no SELECT, through
    ''' LeitsymptomeOfMedikament.
    ''' </summary>
    Private Sub buildqueryLeitD()
        Dim counter As Integer
        Dim hquery As String = ""
        Dim hquery2 As String

        'Building Query for having the name
        txtQueryLeit.Text = ""
        For counter = 0 To 2
            txtLeit(counter).Text = Trim(txtLeit(counter).Text)
            If txtLeit(counter).Text <> "" Then
                ' Terms are ANDed here, so a Medikament must link to a Leitsymptom for every
                ' entered term, unlike the OR search in buildqueryLeit.
                If hquery <> "" Then hquery &= " AND "
                ' Opens two nested subqueries; hquery2 closes them together with its own
                ' parenthesis.
                hquery &= "ID in (Select MedikamentID from LeitsymptomeOfMedikament where LeitsymptomID in (Select ID from Leitsymptome where "
                If Not chkWholeWord.Checked Then
                    hquery2 = " (Name like '%" & MakeFitForQuery(txtLeit(counter).Text, True) & "%')) )"
                Else
                    hquery2 = "(Name REGEXP '\b" & MakeFitForQuery(txtLeit(counter).Text, True) & "\b')) )"
                End If

                hquery = hquery & hquery2
            End If
        Next

        If hquery <> "" Then
            ' With no terms the box stays empty, which btnQueryDirekt_Click uses to decide whether
            ' to join with OR.
            txtQueryLeit.Text = hquery
        End If

    End Sub
    ''' <summary>
    ''' Same pattern as buildqueryLeit but on Symptome.Text; with no terms it always sets a fixed
    ''' LIKE pattern.
    ''' </summary>
    Private Sub buildquerysympt()

        Dim counter As Integer
        Dim hquery As String = ""
        Dim hquery2 As String

        'Building Query for having the name
        txtQuerySympt.Text = ""
        For counter = 0 To 2
            txtSympt(counter).Text = Trim(txtSympt(counter).Text)
            If txtSympt(counter).Text <> "" Then
                If hquery <> "" Then hquery &= "OR "
                If Not chkWholeWord.Checked Then
                    hquery2 = "(Text like '%" & MakeFitForQuery(txtSympt(counter).Text, True) & "%') "
                Else
                    hquery2 = "(Text REGEXP '\b" & MakeFitForQuery(txtSympt(counter).Text, True) & "\b') "
                End If

                hquery = hquery & hquery2
            End If
        Next

        If hquery <> "" Then
            txtQuerySympt.Text = "Select * from Symptome where (" & hquery & ") ORDER BY Text"
        Else
            txtQuerySympt.Text = "Select * from Symptome where (Text LIKE 'vxcvnm') ORDER BY Text"
        End If

    End Sub
    ''' <summary>
    ''' Symptom counterpart of buildqueryLeitD, going through SymptomeOfMedikament.
    ''' </summary>
    Private Sub buildquerysymptD()

        Dim counter As Integer
        Dim hquery As String = ""
        Dim hquery2 As String

        'Building Query for having the name
        txtQuerySympt.Text = ""
        For counter = 0 To 2
            txtSympt(counter).Text = Trim(txtSympt(counter).Text)
            If txtSympt(counter).Text <> "" Then
                If hquery <> "" Then hquery &= " AND "
                hquery &= "ID in (Select MedikamentID from SymptomeOfMedikament where SymptomID in (Select ID from Symptome where "


                If Not chkWholeWord.Checked Then
                    hquery2 = "(Text like '%" & MakeFitForQuery(txtSympt(counter).Text, True) & "%')))"
                Else
                    hquery2 = "(Text REGEXP '\b" & MakeFitForQuery(txtSympt(counter).Text, True) & "\b')))"
                End If

                hquery = hquery & hquery2
            End If
        Next

        If hquery <> "" Then
            txtQuerySympt.Text = hquery
        End If

    End Sub
    Private Sub btnQueryDirekt_Click()
        Dim sql As String = ""

        Call buildqueryLeitD()
        Call buildquerysymptD()

        sql = txtQueryLeit.Text

        ' OR is inserted only when both fragments are non-empty, so one side alone gives a valid
        ' WHERE clause.
        If sql <> "" And txtQuerySympt.Text <> "" Then sql = sql & " OR "
        sql = sql & txtQuerySympt.Text
        ' The fragments are appended after "where", so at least one search box must hold a term
        ' for the statement to be complete.
        Call _frmMain.InitTreeBySQL("Select * from Medikamente where " & sql, False, False, False)

        Me.Hide()
        Me.Close()

    End Sub
    Public Sub mnuInsertLS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertLS.Click, mnuC_InsertLS.Click

        Dim ls As dsRep.LeitsymptomeRow = Nothing
        ' SelectLS returns the chosen row through ls; it stays Nothing when nothing was picked,
        ' and the box is left as it was.
        Call _frmAddLS.SelectLS(ls)
        If Not ls Is Nothing Then
            fTextbox.Text = ls.Name
        End If
    End Sub
    Public Sub mnuInsertSymptom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInsertSymptom.Click, mnuC_InsertSympt.Click
        Dim sy As dsRep.SymptomeRow = Nothing
        Dim k As dsRep.KoerperTeileRow

        k = Nothing

        ' k receives the body part but only the symptom's Text is used.
        Call _frmAddSympt.SelectSymp(sy, k)
        If Not IsNothing(sy) Then
            fTextbox.Text = sy.Text
        End If
    End Sub
    Private Sub txtLeit_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtLeit_0.Enter, _txtLeit_1.Enter, _txtLeit_2.Enter
        ' The Tag of each designer box holds its position, 0 to 2, in the txtLeit array.
        Dim Index As Integer = CInt(CType(eventSender, TextBox).Tag)
        fTextbox = txtLeit(Index)
        ' Only the Leitsymptom insert items are shown while a Leitsymptom box is active, so a
        ' picked value fits the box type.
        Me.mnuInsertLS.Visible = True
        Me.mnuInsertSymptom.Visible = False
        Me.mnuC_InsertLS.Visible = True
        Me.mnuC_InsertSympt.Visible = False
    End Sub
    Private Sub txtLeit_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles _txtLeit_0.MouseDown, _txtLeit_1.MouseDown, _txtLeit_2.MouseDown
        Dim Index As Integer = CInt(CType(eventSender, TextBox).Tag)
        ' A right click focuses the box first, so its Enter handler sets fTextbox and the menu
        ' items before the context menu is used.
        If eventArgs.Button = MouseButtons.Right Then
            txtLeit(Index).Focus()
        End If
    End Sub
    Private Sub txtSympt_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtSympt_0.Enter, _txtSympt_1.Enter, _txtSympt_2.Enter
        Dim Index As Integer = CInt(CType(eventSender, TextBox).Tag)
        fTextbox = txtSympt(Index)
        Me.mnuInsertSymptom.Visible = True
        Me.mnuInsertLS.Visible = False
        Me.mnuC_InsertLS.Visible = False
        Me.mnuC_InsertSympt.Visible = True

    End Sub
    Private Sub txtSympt_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles _txtSympt_0.MouseDown, _txtSympt_1.MouseDown, _txtSympt_2.MouseDown
        Dim Index As Integer = CInt(CType(eventSender, TextBox).Tag)
        If eventArgs.Button = MouseButtons.Right Then
            txtSympt(Index).Focus()
        End If
    End Sub
    Private Sub frmSearch_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested

    End Sub
    Private Sub frmSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The first-run notice is tracked in the per-user settings store under frmSearchFirst and
        ' shown only once.
        Dim boolfirst As Boolean = CBool(GetSetting("nordevel", "Settings", "frmSearchFirst", True))
        If boolfirst Then
            MessageBox.Show(GetLang("AttentionSaveDatabase", "Achtung! Diese Suche greift teilweise direkt auf die Datenbank zu! " & vbNewLine & "Wenn Sie aktuelle Änderungen sehen wollen, müssen Sie die Datenbank erst abspeichern!", "general"))
            SaveSetting("nordevel", "Settings", "frmSearchFirst", False)
        End If

        ' SaveChanges runs on each load because the notice above says this search reads the
        ' database directly.
        _clsdbRep.SaveChanges(False, True, "", "")

        ' The arrays must be filled before any box gets focus, since the Enter handlers index
        ' them.
        txtLeit(0) = _txtLeit_0
        txtLeit(1) = _txtLeit_1
        txtLeit(2) = _txtLeit_2

        txtSympt(0) = _txtSympt_0
        txtSympt(1) = _txtSympt_1
        txtSympt(2) = _txtSympt_2
        ' Focusing here comes after the array setup, so the Enter it triggers finds txtLeit(0)
        ' already set.
        _txtLeit_0.Focus()

    End Sub
End Class
