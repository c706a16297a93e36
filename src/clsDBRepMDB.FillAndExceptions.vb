' Loads the repertory tables from the ConMed OleDb connection through one TableAdapterManager, in
' this order: Medikamente, Leitsymptome, LeitsymptomeOfMedikament, KoerperTeile, Symptome,
' SymptomeOFMedikament, FavFolder, Favorites. Each fill that raises a ConstraintException gets one
' repair pass, in which cleanup routines run and the table is cleared and filled again; a second
' failure aborts the load, except for Symptome, which only shows a message. Later loads first
' write pending changes back with UpdateAll and clear the dataset. The class also adds symptom
' rows only when no matching row exists, collects connection info messages in gStatus, and
' declares two exception types.
Imports System.Data.OleDb
Imports Nordevel.net.T.SQLITE.dsRepMDBTableAdapters

Partial Public Class clsDBRepMDB
    Inherits dsRepMDB




    ''' <summary>
    ''' Every exception escaping the body is wrapped in an ApplicationException. The connection is
    ''' closed at the end only if this method opened it.
    ''' </summary>
    Friend Sub FillDSREPT()
        ' Despite its name, this flag is True only when this call opened ConMed, so the Finally
        ' block closes only connections it opened itself.
        Dim bAlreadyOpen As Boolean
        Try
            ' On a repeat call, pending edits in every table are saved through the existing
            ' manager before Clear empties the dataset for the refill. On the first call, the
            ' manager and its adapters are created once and reused afterwards.
            If Me.dsRepTInizialized Then
                dsRepTM.UpdateAll(Me)
                Me.Clear()
            Else
                'Anpassung für Fremdschlüsselbeziehungen in verschiedenen Tables
                dsRepTM = New dsRepMDBTableAdapters.TableAdapterManager
                ' Inserts run before updates and deletes, so new parent rows exist before child
                ' rows that point at them are written.
                dsRepTM.UpdateOrder = dsRepMDBTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
                With dsRepTM
                    .Connection = ConMed
                    .MedikamenteTableAdapter = New MedikamenteTableAdapter

                    .LeitsymptomeTableAdapter = New LeitsymptomeTableAdapter
                    .SymptomeTableAdapter = New SymptomeTableAdapter
                    .LeitsymptomeOfMedikamentTableAdapter = New LeitsymptomeOfMedikamentTableAdapter
                    .SymptomeOFMedikamentTableAdapter = New SymptomeOFMedikamentTableAdapter

                    .KoerperTeileTableAdapter = New KoerperTeileTableAdapter

                    .FavFolderTableAdapter = New FavFolderTableAdapter
                    .FavoritesTableAdapter = New FavoritesTableAdapter
                End With
            End If

            If Me.ConMed.State = ConnectionState.Closed Then
                Me.ConMed.Open()
                bAlreadyOpen = True
            End If

            'Compare this to the mDBAccess Module - useful when there are problems with forgein keys
            Me.EnforceConstraints = True

            ' Each table block follows the same steps: take the adapter from the manager, keep
            ' changes after Update, bind it to ConMed, fill the typed table, and repair and retry
            ' at most once.
            Me.TAMedikamente = dsRepTM.MedikamenteTableAdapter
            ' With AcceptChangesDuringUpdate False, rows keep their RowState after an adapter
            ' Update instead of being accepted automatically.
            Me.TAMedikamente.Adapter.AcceptChangesDuringUpdate = False
            Me.TAMedikamente.Connection = Me.ConMed
            Me.dtMedikamente = Me.Medikamente
            Dim bDoubleEx As Boolean
            ' The loop runs at most twice. The first ConstraintException calls deleteDoubleMed,
            ' discards the partly filled rows and loops again; a second one throws. Any other
            ' error is wrapped at once.
            While True
                Try
                    Me.TAMedikamente.Fill(Me.dtMedikamente)
                    Exit While
                Catch ex As ConstraintException
                    If bDoubleEx = False Then
                        deleteDoubleMed()
                        Me.dtMedikamente.Clear()
                        ' Constraint checking is switched back on before the retry, so the second
                        ' fill is checked just as strictly as the first.
                        Me.EnforceConstraints = True
                        bDoubleEx = True
                    Else
                        Throw New System.Exception("dtMedikamente Constraint Exception!", ex)
                    End If
                Catch ex As Exception
                    Throw New System.Exception("Error Fill dtMedikamente!", ex)
                End Try
            End While


            Me.TALS = dsRepTM.LeitsymptomeTableAdapter
            Me.TALS.Adapter.AcceptChangesDuringUpdate = False
            Me.dtLS = Me.Leitsymptome
            Me.TALS.Connection = Me.ConMed

            ' The flag is reset so each table gets its own single repair attempt.
            bDoubleEx = False
            While True
                Try
                    ' This block has no general Catch, so non-constraint errors go straight to the
                    ' outer handler.
                    Me.TALS.Fill(Me.dtLS)
                    Exit While
                Catch ex As ConstraintException
                    If bDoubleEx = False Then
                        deleteDoubleLS()
                        bDoubleEx = True
                        Me.dtLS.Clear()
                        Me.EnforceConstraints = True
                    Else
                        ' A second failure here aborts the load.
                        Throw New System.Exception("dtLS Constraint Exception!", ex)
                    End If
                End Try
            End While

            Me.TALSOM = dsRepTM.LeitsymptomeOfMedikamentTableAdapter
            Me.TALSOM.Adapter.AcceptChangesDuringUpdate = False
            Me.dtLSOM = Me.LeitsymptomeOfMedikament
            Me.TALSOM.Connection = Me.ConMed
            ' This block uses its own flag, so the earlier state of bDoubleEx does not matter
            ' here.
            Dim bDoubleLSOMEx As Boolean
            While True
                Try
                    Me.TALSOM.Fill(Me.dtLSOM)
                    Exit While
                Catch ex As ConstraintException
                    If bDoubleLSOMEx = False Then
                        ' Cleanup routines tied to both parent tables run before the duplicate
                        ' removal, and only then is the link table cleared and refilled.
                        DeleteLSOMNotInMed()
                        DeleteLSOMNotInLS()
                        deleteDoubleLSOM()
                        bDoubleLSOMEx = True

                        Me.dtLSOM.Clear()
                        Me.EnforceConstraints = True
                    Else
                        Throw New ApplicationException("Fill dtLSOM Constraint-Exception!", ex)
                    End If
                End Try
            End While


            Me.TAKT = dsRepTM.KoerperTeileTableAdapter
            Me.TAKT.Adapter.AcceptChangesDuringUpdate = False
            Me.dtKT = Me.KoerperTeile
            Me.TAKT.Connection = Me.ConMed

            bDoubleEx = False
            While True
                Try
                    Me.TAKT.Fill(Me.dtKT)
                    Exit While
                Catch ex As ConstraintException
                    If bDoubleEx = False Then
                        deleteDoubleKT()
                        bDoubleEx = True
                        Me.dtKT.Clear()
                        Me.EnforceConstraints = True
                    Else
                        Throw New System.Exception("Constraint Exception! Could not fill dtKT!", ex)
                    End If
                Catch ex As Exception
                    Throw New System.Exception("Could not fill dtKT Error!", ex)
                End Try
            End While


            bDoubleEx = False
' The retry here uses a label and GoTo instead of a loop. Repairs run at most once because
' bDoubleEx is set before jumping back.
restartSymptomeTable:
            Me.TAS = dsRepTM.SymptomeTableAdapter
            Me.TAS.Adapter.AcceptChangesDuringUpdate = False
            Me.TAS.Connection = Me.ConMed

            Me.dtS = Me.Symptome

            Try
                Me.TAS.Fill(Me.dtS)
            Catch ex2 As ConstraintException
                If bDoubleEx = False Then
                    SetSymptomeNullNotInKT()
                    deleteDoubleSympt()
                    bDoubleEx = True
                    Me.dtS.Clear()
                    dsRepTM.SymptomeTableAdapter = New SymptomeTableAdapter
                    'Internal as long like GUI has same Tableadapter-Instance. But may be changed for bulk-change only like HomeoPro.
                    Me.EnforceConstraints = True
                    GoTo restartSymptomeTable
                Else
                    ' A second constraint failure is not thrown. The user is shown the exception
                    ' text, and loading continues with whatever dtS holds.
                    MsgBox(GetLang("SympIncons", "Im Symptome-Table gibt es Inkonsistenzen! Bitte beheben Sie diese!", "general") & vbCrLf & ex2.ToString)
                End If
            Catch ex As Exception

                Throw New System.Exception("Error Fill dtS!", ex)

            End Try


            Me.TASOM = dsRepTM.SymptomeOFMedikamentTableAdapter
            Me.TASOM.Adapter.AcceptChangesDuringUpdate = False
            Me.TASOM.Connection = Me.ConMed
            Me.dtSOM = Me.SymptomeOFMedikament

            bDoubleEx = False
            While True
                Try
                    Me.TASOM.Fill(Me.dtSOM)
                    Exit While
                Catch ex As ConstraintException
                    If bDoubleEx = False Then
                        DeleteSOMNotInMed()
                        DeleteSOMNotInSympt()
                        deleteDoubleSOM()

                        Me.dtSOM.Clear()

                        Me.EnforceConstraints = True
                        bDoubleEx = True
                    Else
                        Throw New System.Exception("dtSOM Constraint Exception!", ex)
                    End If
                Catch ex As Exception
                    Throw New System.Exception("dtSOM.fill Exception!", ex)
                End Try
            End While

            Me.TAfavFolder = dsRepTM.FavFolderTableAdapter
            Me.TAfavFolder.Adapter.AcceptChangesDuringUpdate = False
            Me.TAfavFolder.Connection = Me.ConMed
            Me.dtFavFolder = Me.FavFolder

            bDoubleEx = False
            ' The refill inside the ConstraintException handler sits outside this Try, so a second
            ' failure there reaches the outer handler. bDoubleEx is always False when the check
            ' runs.
            Try
                Me.TAfavFolder.Fill(Me.dtFavFolder)
            Catch ex As ConstraintException
                If bDoubleEx = False Then
                    bDoubleEx = True

                    DeleteFavFolderNotInFavFolder()
                    deleteDoubleFavFolder()

                    Me.dtFavFolder.Clear()

                    Me.EnforceConstraints = True
                    Me.TAfavFolder.Fill(Me.dtFavFolder)
                End If
            Catch ex As OleDbException
                ' This error code is treated as a missing table: a message is shown and loading
                ' goes on without rethrowing. Any other OleDb error aborts the load.
                If ex.ErrorCode = -2147217865 Then
                    MsgBox(GetLang("TableFavFolderNotFound", "Tabelle FavFolder wurde nicht gefunden", "general"))
                Else
                    Throw New ApplicationException("Fill FavFolder OleDBException", ex)
                End If
            End Try

            Me.TAFavorites = dsRepTM.FavoritesTableAdapter
            Me.TAFavorites.Adapter.AcceptChangesDuringUpdate = False
            Me.TAFavorites.Connection = Me.ConMed
            Me.dtFavorites = Me.Favorites

            bDoubleEx = False
            While True
                Try
                    Me.TAFavorites.Fill(Me.dtFavorites)
                    ' Reset on every successful fill, so a table that appears again after an
                    ' earlier missing-table error is no longer flagged.
                    _FavoritesIsMissing = False
                    Exit While
                Catch ex As ConstraintException
                    If bDoubleEx = False Then                                'First try to correct
                        DeleteFavoritesNotInMed()
                        deleteDoubleFav()

                        bDoubleEx = True
                        Me.dtFavorites.Clear()

                        Me.EnforceConstraints = True
                    Else                                                    'Second: Just throw
                        Throw New System.Exception("FilldtFavorites Constraint Error!", ex)
                    End If
                Catch ex As OleDbException
                    If ex.ErrorCode = -2147217865 Then
                        MsgBox(GetLang("TabeFavNotFound", "Tabelle Favorites wurde nicht gefunden", "general"))
                        ' Set so other code can tell that Favorites could not be loaded. Exit
                        ' While below ends the loop in both branches.
                        _FavoritesIsMissing = True
                    Else
                        Throw New ApplicationException("Fill Favavorites OleDBException", ex)
                    End If

                    Exit While
                Catch ex As Exception
                    Throw New System.Exception("FilldtFavorites Error!", ex)
                End Try
            End While

            ' Reached only if no block above threw, so a failed load leaves the next call on the
            ' first-time setup path.
            _dsRepTInizialized = True

        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.FillDSRepT Error!", ex)
        Finally
            If bAlreadyOpen Then Me.ConMed.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the existing symptom that has the same text and body part, or adds a new one. For
    ''' example, a parent row with ID 5 gives the filter "Text = &lt;prepared text&gt; AND
    ''' KoerperTeilID = 5". Without a parent, the filter matches rows with a null KoerperTeilID.
    ''' When a row matches, the ID argument is ignored.
    ''' </summary>
    Public Function AddSymptomeRow(ByVal ID As Integer, ByVal strText As String, ByRef parentKoerperTeileRowByKoerperTeileSymptome As dsRepMDB.KoerperTeileRow) As dsRepMDB.SymptomeRow

        Dim rows() As dsRepMDB.SymptomeRow

        If parentKoerperTeileRowByKoerperTeileSymptome IsNot Nothing Then
            ' The filter text goes through Tools.MakeFitForQueryP before it is used in the
            ' DataTable expression. The row that is added stores strText trimmed, while the lookup
            ' here uses strText unchanged.
            rows = Me.Symptome.Select("Text = " & Tools.MakeFitForQueryP(strText, True) & " AND KoerperTeilID = " & CStr(parentKoerperTeileRowByKoerperTeileSymptome.ID))
        Else
            rows = Me.Symptome.Select("Text = " & Tools.MakeFitForQueryP(strText, True) & " AND KoerperTeilID IS Null")
        End If

        ' Select returns an empty array when nothing matches; UBound then gives -1 and the row is
        ' added. With several matches, the first one is returned.
        If UBound(rows) >= 0 Then
            Return rows(0)
        Else
            Try
                AddSymptomeRow = Me.Symptome.AddSymptomeRow(ID, strText.Trim, parentKoerperTeileRowByKoerperTeileSymptome)
            Catch ex As ConstraintException
                ' A constraint violation from the typed AddSymptomeRow is wrapped with the symptom
                ' text so the failing entry can be identified.
                Throw New ApplicationException("Constraint exception for Symptom: " & Tools.MakeFitForQueryP(strText, True), ex)
            Catch ex As Exception
                Throw New Exception("Could not insert Symptom: " & Tools.MakeFitForQueryP(strText, True), ex)
            End Try
        End If
    End Function

    Private Sub ConMed_InfoMessage(ByVal sender As Object, ByVal e As System.Data.OleDb.OleDbInfoMessageEventArgs) _
        Handles ConMed.InfoMessage

        ' Messages are appended only while gStatus is under 1000 characters. The last append can
        ' still push it past that limit, and later messages are dropped.
        If gStatus.Length < 1000 Then
            gStatus &= vbCrLf & "ConMed_InfoMessage: " & sender.GetType.ToString & " " & e.Message & vbCrLf & e.ErrorCode.ToString & e.Errors.ToString
        End If
    End Sub

#Region "Exceptions"

    ''' <summary>
    ''' A three-constructor exception type; the SerializationInfo constructor lets instances be
    ''' rebuilt from serialized data.
    ''' </summary>
    <Serializable()> _
       Public Class SOMEntryDoubleException
        Inherits Exception

        ' Constructors
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class

    ''' <summary>
    ''' Has the same constructors as SOMEntryDoubleException, but no Serializable attribute.
    ''' </summary>
    Public Class LSOMEntryDoubleException
        Inherits Exception

        ' Constructors
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub
    End Class
#End Region

End Class
