''' <summary>
''' Edits one term row and its meaning rows in the shared dataset from frmMain. AddOrEditTerm finds
''' or creates the term row, binds its meanings to the combo box and shows the form modally.
''' Meanings added here stay only in the dataset and are tracked in AddedMeanings, so Cancel can
''' remove them and reject a newly created term. Changing or deleting a meaning writes it at once
''' through TABedeutungen.Update. The _changed flag, kept by the text handler, makes unsaved meaning
''' text be added as a new meaning when the dialog closes without Cancel.
''' </summary>
Public Class frmTerm

    Friend Sub InitLang()
        Dim ctl As Control = Me
        Call modGlobal.InitLang(ctl, 0)
        ' For example, "English" gives "Nordevel.Net.T.English.chm".
        Me.Help.HelpNamespace = "Nordevel.Net.T." & If(Language = "Deutsch", "", Language & ".") & "chm"
    End Sub

    Private _dbRep As clsDBRep
    Private drTerm As dsRep.FachbegriffeRow
    Private drMeaning As dsRep.BedeutungenRow
    Private blnAdded As Boolean
    Private AddedMeanings() As dsRep.BedeutungenRow


    Public Sub AddOrEditTerm(ByVal Term As String)
        ' An upper bound of -1 gives an empty array, so DiscardChanges loops zero times and the
        ' add handler can grow it from Length 0.
        Redim AddedMeanings(-1)
        Me._dbRep = frmMain._clsdbRep
        ' True only when setdrTerm had to create the row; an existing term gives False.
        blnAdded = setdrTerm(Term)
        txtTerm.text = drTerm.Text
        txtBed.scrollbars = scrollbars.Vertical
        txtBed.text = ""
        ' Clears any flag left from an earlier session so closing without edits adds nothing.
        _changed = False

        Select Case Me.ShowDialog
            Case DialogResult.Cancel
                DiscardChanges()
            Case Else
                If _changed Then
                    ' Any result other than Cancel saves pending text by running the add handler
                    ' directly.
                    btnAddMeaning_Click(Me, New System.EventArgs())
                End If
        End Select
    End Sub

    Private Sub DiscardChanges()
        ' Errors only set gStatus and are not rethrown, so the remaining added rows are still
        ' removed.
        For Each drMeaning As dsRep.BedeutungenRow In AddedMeanings
            Try
                Me._dbRep.Bedeutungen.RemoveBedeutungenRow(drMeaning)
            Catch ex As Exception
                gStatus = "DiscardChanges.Error: " & ex.Message
            End Try
        Next
        If blnAdded Then
            ' Runs only for a term created in this session; RejectChanges on an added row removes
            ' it from the table.
            drTerm.RejectChanges()
        End If
    End Sub

    Private Function setdrTerm(ByVal Term As String) As Boolean
        Dim queryString As String = "Text = " & MakeFitForQueryP(Term, True)
        Dim Terms() As DataRow = _dbRep.Fachbegriffe.Select(queryString)
        Me.btnAddMeaning.Enabled = False
        Me.btnChangeMeaning.Enabled = False
        Me.btnDeleteMeaning.Enabled = False
        If Terms.Length > 0 Then
            ' A term text matching more than one row is treated as an error rather than picking
            ' one.
            If Terms.Length > 1 Then
                Throw New System.ApplicationException("Double Term for " & Term)
            End If
            drTerm = Terms(0)
        Else
            ' The new ID is the current maximum plus one, e.g. a maximum of 41 gives 42.
            Me.drTerm = _dbRep.Fachbegriffe.AddFachbegriffeRow(_dbRep.getMaxFachBegriffeID(Nothing) + 1, Term)
            setdrTerm = True
            blnAdded = setdrTerm
        End If


        Call UpdateDRMeanings()
    End Function

    Private Sub UpdateDRMeanings()
        Me.btnChangeMeaning.Enabled = False
        Me.btnDeleteMeaning.Enabled = False
        ' The data source is cleared first because Items cannot be cleared while the combo box is
        ' bound.
        cbMeanings.DataSource = Nothing
        cbMeanings.Items.Clear()
        cbMeanings.DataSource = Me.drTerm.GetBedeutungenRows
        cbMeanings.DisplayMember = "Text"
        cbMeanings.ValueMember = "ID"
    End Sub

    Private Sub frmTerm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Private _changed As Boolean

    Private Sub btnAddMeaning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddMeaning.Click
        ' Grows the array by one slot, e.g. Length 2 becomes indices 0 to 2, and the new row goes
        ' into that last slot.
        Redim Preserve AddedMeanings(AddedMeanings.Length())
        If Not drTerm Is Nothing AndAlso Not Me._dbRep Is Nothing Then
            ' Text over 65000 characters is cut to its first 65000; the new ID is the maximum plus
            ' one.
            AddedMeanings(AddedMeanings.Length() - 1) = Me._dbRep.Bedeutungen.AddBedeutungenRow(Me._dbRep.getMaxMeaningID(Nothing) + 1, drTerm, If(txtBed.Text.Length > 65000, txtBed.Text.Substring(0, 65000), txtBed.Text))
            cbMeanings.DataSource = drTerm.GetBedeutungenRows()
            _changed = False
        End If

    End Sub

    Private Sub cbMeanings_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbMeanings.SelectedIndexChanged
        If cbMeanings.SelectedIndex <> -1 Then
            drMeaning = cbMeanings.SelectedItem
            Me.btnDeleteMeaning.Enabled = True
            txtBed.text = drMeaning.Text
        Else
            drMeaning = Nothing
            Me.btnDeleteMeaning.Enabled = False
        End If
    End Sub



    Private Sub cbMeanings_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBed.TextChanged
        If txtBed.Text.Length > 0 Then
            Me.btnAddMeaning.Enabled = True
            If Not Me.drTerm Is Nothing AndAlso Not Me._dbRep Is Nothing Then
                ' Change is enabled only for a selected row that is neither deleted nor detached
                ' and whose text differs from the box.
                If Not (Me.drMeaning Is Nothing OrElse (Me.drMeaning.RowState And DataRowState.Deleted) = DataRowState.Deleted OrElse (Me.drMeaning.RowState And DataRowState.Detached) = DataRowState.Detached) AndAlso Me.drMeaning.Text <> txtBed.Text Then
                    Me.btnChangeMeaning.Enabled = True
                Else
                    Me.btnChangeMeaning.Enabled = False
                End If
            End If
            _changed = True
            ' Text equal to the selected meaning counts as unchanged, so closing will not add a
            ' duplicate.
            If Not (Me.drMeaning Is Nothing OrElse (Me.drMeaning.RowState And DataRowState.Deleted) = DataRowState.Deleted OrElse (Me.drMeaning.RowState And DataRowState.Detached) = DataRowState.Detached) AndAlso Me.drMeaning.Text = txtBed.Text Then
                _changed = False
            End If
        Else
            Me.btnAddMeaning.Enabled = False
            Me.btnChangeMeaning.Enabled = False
            _changed = False
        End If

    End Sub

    Private Sub txtTerm_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTerm.Validated
        ' On a new term text, rows added for a created term are discarded before looking up or
        ' creating the new term.
        If txtTerm.text <> drTerm.Text Then
            If blnAdded Then
                DiscardChanges()
            End If
            blnAdded = setdrTerm(txtTerm.text)
        End If
    End Sub

    Private Sub btnChangeMeaning_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnChangeMeaning.Click
        drMeaning.Text = If(txtBed.Text.Length > 65000, txtBed.Text.Substring(0, 65000), txtBed.Text)
        _changed = False
        ' The row is written to the database at once, and AcceptChanges keeps a later
        ' RejectChanges from undoing it.
        Me._dbRep.TABedeutungen.Update(drMeaning)
        drMeaning.AcceptChanges()
        UpdateDRMeanings()
    End Sub

    Private Sub btnDeleteMeaning_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteMeaning.Click
        drMeaning.Delete()
        ' Delete only marks the row; Update removes it in the database and AcceptChanges then
        ' detaches it.
        Me._dbRep.TABedeutungen.Update(drMeaning)
        drMeaning.AcceptChanges()
        UpdateDRMeanings()
        _changed = False
    End Sub
End Class
