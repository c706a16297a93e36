' Wraps an OleDb connection to a repertory database, holds typed table adapters and data tables
' for its tables, and provides ID allocation and orphan cleanup. Each getMax*ID function works in
' one of two modes. Once a property setter has seeded its private counter, it hands out that
' counter and increments it in memory. Until then, it queries MAX(ID) from the table on every
' call. Every query helper opens ConMed only when it is not already open, and closes it afterwards
' only if it opened it, so a caller can keep the connection and a transaction open across many
' calls.
Imports System.Data.OleDb
Partial Public Class clsDBRepMDB
 Inherits dsRepMDB
 ''' <summary>
 ''' Class name as a string constant; the error messages below use their own hard-coded "clsDBRep."
 ''' prefix instead of this value.
 ''' </summary>
 Public Const Name As String = "clsDBRepMDB"

    ''' <summary>
    ''' The one connection shared by every query method here; each method opens it on demand.
    ''' </summary>
    Friend WithEvents ConMed As OleDbConnection
    Friend WithEvents dsRepTM As dsRepMDBTableAdapters.TableAdapterManager
    Friend WithEvents dsRep As System.Data.DataSet
    ''' <summary>
    ''' Typed adapter and data table pairs, one pair per table of the dsRepMDB dataset this class
    ''' inherits.
    ''' </summary>
    Friend WithEvents TAMedikamente As Nordevel.net.T.SQLITE.dsRepMDBTableAdapters.MedikamenteTableAdapter
    Friend WithEvents dtMedikamente As Nordevel.net.T.SQLITE.dsRepMDB.MedikamenteDataTable
    Friend WithEvents TALSOM As Nordevel.net.T.SQLITE.dsRepMDBTableAdapters.LeitsymptomeOfMedikamentTableAdapter
    Friend WithEvents dtLSOM As dsRepMDB.LeitsymptomeOfMedikamentDataTable
    Friend WithEvents TASOM As Nordevel.net.T.SQLITE.dsRepMDBTableAdapters.SymptomeOFMedikamentTableAdapter
    Friend WithEvents dtSOM As Nordevel.net.T.SQLITE.dsRepMDB.SymptomeOFMedikamentDataTable
    Friend WithEvents TALS As Nordevel.net.T.SQLITE.dsRepMDBTableAdapters.LeitsymptomeTableAdapter
    Friend WithEvents dtLS As Nordevel.net.T.SQLITE.dsRepMDB.LeitsymptomeDataTable
    Friend WithEvents TAS As Nordevel.net.T.SQLITE.dsRepMDBTableAdapters.SymptomeTableAdapter
    Friend WithEvents dtS As Nordevel.net.T.SQLITE.dsRepMDB.SymptomeDataTable
    Friend WithEvents TAKT As Nordevel.net.T.SQLITE.dsRepMDBTableAdapters.KoerperTeileTableAdapter
    Friend WithEvents dtKT As Nordevel.net.T.SQLITE.dsRepMDB.KoerperTeileDataTable
    Friend WithEvents TAfavFolder As Nordevel.net.T.SQLITE.dsRepMDBTableAdapters.FavFolderTableAdapter
    Friend WithEvents dtFavFolder As Nordevel.net.T.SQLITE.dsRepMDB.FavFolderDataTable
    Friend WithEvents TAFavorites As Nordevel.net.T.SQLITE.dsRepMDBTableAdapters.FavoritesTableAdapter
    Friend WithEvents dtFavorites As Nordevel.net.T.SQLITE.dsRepMDB.FavoritesDataTable

    ''' <summary>
    ''' Exposed read-only through FileName.
    ''' </summary>
    Private mFileName As String

    Private _dsRepTInizialized As Boolean

    Private _FavoritesIsMissing As Boolean

    ''' <summary>
    ''' Creates the object without calling OpenDatabase, so the query methods need an opened
    ''' database before they are used.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Opens the given file at construction time, passing an empty second argument to OpenDatabase.
    ''' </summary>
    Public Sub New(ByVal FileName As String)
        OpenDatabase(FileName, "")
    End Sub

    Friend ReadOnly Property FileName As String
        Get
            Return mFileName
        End Get
    End Property

    Friend ReadOnly Property FavoritesIsMissing As Boolean
        Get
            Return _FavoritesIsMissing
        End Get
    End Property

    Friend ReadOnly Property dsRepTInizialized As Boolean
        Get
            Return _dsRepTInizialized
        End Get
    End Property

    ''' <summary>
    ''' Returns a KoerperTeile ID. If KTID was seeded (counter &gt;= 0), it returns the counter and
    ''' then increments it, so seeding 5 yields 5, 6, 7 without touching the database. Otherwise it
    ''' returns the table's existing maximum, or 1 for an empty table. That path does not seed the
    ''' counter, so repeated calls return the same value while the table is unchanged.
    ''' </summary>
    Friend Function getMaxKTID(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        Dim NotOpen As Boolean
        Dim Cmd As OleDbCommand
        If _KTID >= 0 Then
            getMaxKTID = _KTID
            _KTID += 1
            Return getMaxKTID
        Else
            Try
                Cmd = New OleDbCommand("Select MAX(ID) AS MaxID FROM KoerperTeile", ConMed)
                ' When ConMed has a pending local transaction, OleDb rejects commands that are not
                ' enlisted in it, so the caller's transaction is attached here.
                Cmd.Transaction = dTrans
                ' The bitwise test treats any state that includes Open as open. NotOpen records
                ' that this call opened the connection, so Finally closes it only in that case and
                ' leaves a caller's open connection alone.
                If (ConMed.State And (ConnectionState.Open)) <> ConnectionState.Open Then ConMed.Open() : NotOpen = True
                Dim MaxID As Object = Cmd.ExecuteScalar
                ' MAX over an empty table yields DBNull, which maps to 1; with IDs 3 and 9
                ' present, the result is 9.
                Return If(IsDBNull(MaxID), 1, CInt(MaxID))
            Catch ex As Exception
                ' Any failure, including failing to open the connection, is rethrown with the
                ' original exception as inner exception.
                Throw New ApplicationException("clsDBRep.getMaxKTID Error! ", ex)
            Finally
                If NotOpen Then ConMed.Close()
                Cmd = Nothing
            End Try
        End If

    End Function
    ''' <summary>
    ''' Same two-mode scheme for Symptome. This variant takes the transaction ByVal and attaches it
    ''' after opening, which does not change the result.
    ''' </summary>
    Friend Function getMaxSymptID(Optional ByVal dTrans As OleDbTransaction = Nothing) As Integer
        Dim NotOpen As Boolean
        Dim Cmd As OleDbCommand
        If _SympID >= 0 Then
            getMaxSymptID = _SympID
            _SympID += 1
            ' Exit Function returns the value assigned to the function name before the increment.
            Exit Function
        Else
            Try
                Cmd = New OleDbCommand("Select MAX(ID) AS MaxID FROM Symptome", ConMed)
                If (ConMed.State And (ConnectionState.Open)) <> ConnectionState.Open Then ConMed.Open() : NotOpen = True
                Cmd.Transaction = dTrans
                Dim MaxID As Object = Cmd.ExecuteScalar
                Return If(IsDBNull(MaxID), 1, CInt(MaxID))
            Catch ex As Exception
                Throw New ApplicationException("clsDBRep.getMaxSymptID Error! ", ex)
            Finally
                If NotOpen Then ConMed.Close()
                Cmd = Nothing
            End Try
        End If

    End Function
    ''' <summary>
    ''' Same scheme for Medikamente; only this variant records its query text in modGlobal.gStatus.
    ''' </summary>
    Friend Function getMaxMedID(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        Dim NotOpen As Boolean
        Dim Cmd As OleDbCommand
        If _MedID >= 0 Then
            getMaxMedID = _MedID
            _MedID += 1
            Exit Function
        Else
            Try
                ' The status is set before the command runs, so it still shows this query if the
                ' call fails.
                modGlobal.gStatus = "QRY: Select MAX(ID) AS MaxID FROM Medikamente"
                Cmd = New OleDbCommand("Select MAX(ID) AS MaxID FROM Medikamente", ConMed)
                Cmd.Transaction = dTrans
                If (ConMed.State And (ConnectionState.Open)) <> ConnectionState.Open Then ConMed.Open() : NotOpen = True
                Dim MaxID As Object = Cmd.ExecuteScalar
                Return If(IsDBNull(MaxID), 1, CInt(MaxID))
            Catch ex As Exception
                Throw New ApplicationException("clsDBRep.getMaxMedID Error! ", ex)
            Finally
                If NotOpen Then ConMed.Close()
                Cmd = Nothing
            End Try
        End If

    End Function
    ''' <summary>
    ''' Same scheme for Leitsymptome.
    ''' </summary>
    Friend Function getMaxLSID(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        Dim NotOpen As Boolean
        Dim Cmd As OleDbCommand
        If _LSID >= 0 Then
            getMaxLSID = _LSID
            _LSID += 1
            Exit Function
        Else
            Try
                Cmd = New OleDbCommand("Select MAX(ID) AS MaxID FROM Leitsymptome", ConMed)
                If (ConMed.State And (ConnectionState.Open)) <> ConnectionState.Open Then ConMed.Open() : NotOpen = True
                Cmd.Transaction = dTrans
                Dim MaxID As Object = Cmd.ExecuteScalar
                Return If(IsDBNull(MaxID), 1, CInt(MaxID))
            Catch ex As Exception
                Throw New ApplicationException("clsDBRep.getMaxLSID Error ", ex)
            Finally
                If NotOpen Then ConMed.Close()
                Cmd = Nothing
            End Try
        End If

    End Function

    ''' <summary>
    ''' Same scheme for LeitsymptomeOfMedikament link rows.
    ''' </summary>
    Friend Function getMaxLSOMID(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        Dim NotOpen As Boolean
        Dim Cmd As OleDbCommand

        If _LSOMID >= 0 Then
            getMaxLSOMID = _LSOMID
            _LSOMID += 1
            Exit Function
        Else
            Try
                Cmd = New OleDbCommand("Select MAX(ID) AS MaxID FROM LeitsymptomeOfMedikament", ConMed)
                Cmd.Transaction = dTrans
                If (ConMed.State And (ConnectionState.Open)) <> ConnectionState.Open Then ConMed.Open() : NotOpen = True
                Dim MaxID As Object = Cmd.ExecuteScalar
                Return If(IsDBNull(MaxID), 1, CInt(MaxID))
            Catch ex As Exception
                Throw New ApplicationException("clsDBRep.getMaxLSOMID Error ", ex)
            Finally
                If NotOpen Then ConMed.Close()
                Cmd = Nothing
            End Try
        End If

    End Function
    ''' <summary>
    ''' Same scheme for SymptomeOfMedikament link rows.
    ''' </summary>
    Friend Function getMaxSOMID(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        Dim NotOpen As Boolean
        Dim Cmd As OleDbCommand

        If _SOMID >= 0 Then
            getMaxSOMID = _SOMID
            _SOMID += 1
            Exit Function
        Else
            Try
                Cmd = New OleDbCommand("Select MAX(ID) AS MaxID FROM SymptomeOfMedikament", ConMed)
                If (ConMed.State And (ConnectionState.Open)) <> ConnectionState.Open Then ConMed.Open() : NotOpen = True
                Cmd.Transaction = dTrans
                Dim MaxID As Object = Cmd.ExecuteScalar
                Return If(IsDBNull(MaxID), 1, CInt(MaxID))
            Catch ex As Exception
                Throw New ApplicationException("clsDBRep.getMaxSOMID Error ", ex)
            Finally
                If NotOpen Then ConMed.Close()
                Cmd = Nothing
            End Try
        End If

    End Function
    ''' <summary>
    ''' Same scheme for Favorites.
    ''' </summary>
    Friend Function getMaxFavID(Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        Dim NotOpen As Boolean
        Dim Cmd As OleDbCommand

        If _FavID >= 0 Then
            getMaxFavID = _FavID
            _FavID += 1
            Exit Function
        Else
            Try
                Cmd = New OleDbCommand("Select MAX(ID) AS MaxID FROM Favorites", ConMed)
                If (ConMed.State And (ConnectionState.Open)) <> ConnectionState.Open Then ConMed.Open() : NotOpen = True
                Cmd.Transaction = dTrans
                Dim MaxID As Object = Cmd.ExecuteScalar
                Return If(IsDBNull(MaxID), 1, CInt(MaxID))
            Catch ex As Exception
                ' Unlike its siblings, this wraps the caught exception's message and inner
                ' exception instead of the exception itself, so the caught exception's own type
                ' and stack trace are not carried along.
                Throw New ApplicationException("clsDBRep.getMaxFavID: " & ex.Message, ex.InnerException)
            Finally
                If NotOpen Then ConMed.Close()
                Cmd = Nothing
            End Try
        End If

    End Function
    ''' <summary>
    ''' Runs a scalar query and converts the result with CInt. An empty result set (Nothing) becomes
    ''' 0, while a DBNull value, such as MAX over no rows, fails the conversion and surfaces as an
    ''' ApplicationException.
    ''' </summary>
    Friend Function ExecuteScalarInt(ByVal qry As String, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        Dim NotOpen As Boolean
        Dim Cmd As OleDbCommand

        Try
            Cmd = New OleDbCommand(qry, ConMed)
            ' Only a Closed connection is opened here, whereas the getMax functions test the Open
            ' bit; both leave a connection the caller opened as they found it.
            If ConMed.State = ConnectionState.Closed Then ConMed.Open() : NotOpen = True
            Cmd.Transaction = dTrans
            Return CInt(Cmd.ExecuteScalar())
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.ExecuteScalarInt Error!", ex)
        Finally
            If NotOpen Then ConMed.Close()

            Cmd = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Nothing is deleted here. Folders whose ParentID points to a missing folder are made
    ''' top-level by setting ParentID to NULL, and the IS NULL test keeps existing top-level folders
    ''' out of the update. It returns the number of rows changed.
    ''' </summary>
    Friend Function DeleteFavFolderNotInFavFolder() As Integer
        Return ExecuteCommand("Update FavFolder Set ParentID = Null where (ParentID NOT IN(SELECT ID FROM FavFolder)) AND Not (ParentID IS NULL)")
    End Function
    ''' <summary>
    ''' Deletes symptom links whose Medikament no longer exists and returns the deleted row count.
    ''' Rows with a NULL MedikamentID stay, because NOT IN evaluates to unknown for NULL.
    ''' </summary>
    Friend Function DeleteSOMNotInMed() As Integer

        Return ExecuteCommand("DELETE FROM SymptomeOfMedikament WHERE (MedikamentID NOT IN(SELECT ID FROM Medikamente))")
    End Function
    ''' <summary>
    ''' Deletes Leitsymptom links whose Medikament no longer exists.
    ''' </summary>
    Friend Function DeleteLSOMNotInMed() As Integer

        Return ExecuteCommand("DELETE FROM LeitsymptomeOfMedikament WHERE (MedikamentID NOT IN(SELECT ID FROM Medikamente))")
    End Function
    ''' <summary>
    ''' Deletes favorites whose MedID no longer matches a Medikament.
    ''' </summary>
    Friend Function DeleteFavoritesNotInMed() As Integer

        Return ExecuteCommand("DELETE FROM Favorites WHERE (MedID NOT IN(SELECT ID FROM Medikamente))")
    End Function
    ''' <summary>
    ''' Keeps symptoms whose body part is gone but detaches them by nulling KoerperTeilID.
    ''' </summary>
    Friend Function SetSymptomeNullNotInKT() As Integer

        Return ExecuteCommand("UPDATE Symptome SET KoerperTeilID = NULL WHERE (KoerperTeilID NOT IN(SELECT ID FROM KoerperTeile))")
    End Function
    ''' <summary>
    ''' Deletes Leitsymptom links whose Leitsymptom no longer exists.
    ''' </summary>
    Friend Function DeleteLSOMNotInLS() As Integer

        Return ExecuteCommand("DELETE FROM LeitsymptomeOfMedikament WHERE (LeitsymptomID NOT IN(SELECT ID FROM Leitsymptome))")
    End Function
    ''' <summary>
    ''' Deletes symptom links whose Symptom no longer exists.
    ''' </summary>
    Friend Function DeleteSOMNotInSympt() As Integer

        Return ExecuteCommand("DELETE FROM SymptomeOfMedikament WHERE (SymptomID NOT IN(SELECT ID FROM Symptome))")
    End Function
    ''' <summary>
    ''' Runs a non-query with the same open and close handling as ExecuteScalarInt and returns the
    ''' affected row count. The cleanup functions above call it without a transaction.
    ''' </summary>
    Friend Function ExecuteCommand(ByVal qry As String, Optional ByRef dTrans As OleDbTransaction = Nothing) As Integer
        Dim NotOpen As Boolean
        Dim Cmd As OleDbCommand

        Try
            Cmd = New OleDbCommand(qry, ConMed)
            If ConMed.State = ConnectionState.Closed Then ConMed.Open() : NotOpen = True
            Cmd.Transaction = dTrans
            Return Cmd.ExecuteNonQuery()
        Catch ex As Exception
            Throw New ApplicationException("clsDBRep.ExecuteCommand Error!", ex)
        Finally
            If NotOpen Then ConMed.Close()

            Cmd = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Same scheme for FavFolder, but it takes no transaction parameter. It must therefore not be
    ''' called while ConMed has a pending transaction, or OleDb rejects the command.
    ''' </summary>
    Friend Function getMaxFavFolderID() As Integer
        Dim NotOpen As Boolean
        Dim Cmd As OleDbCommand

        If _FavFolderID >= 0 Then
            getMaxFavFolderID = _FavFolderID
            _FavFolderID += 1
            Exit Function
        Else
            Try
                Cmd = New OleDbCommand("Select MAX(ID) AS MaxID FROM FavFolder", ConMed)
                If (ConMed.State And (ConnectionState.Open)) <> ConnectionState.Open Then ConMed.Open() : NotOpen = True
                Dim MaxID As Object = Cmd.ExecuteScalar
                Return If(IsDBNull(MaxID), 1, CInt(MaxID))
            Catch ex As Exception
                Throw New ApplicationException("clsDBRep.getMaxFavFolderID Error", ex)
            Finally
                If NotOpen Then ConMed.Close()
                Cmd = Nothing
            End Try
        End If
    End Function

#Region "Static Ids"
    'Statische Indizes damit muss nicht jedes mal ges Chrieben werden neue DS usw.
    Private _MedID As Integer = -1
    ''' <summary>
    ''' Each counter starts at -1, meaning not seeded; any value &gt;= 0 switches its getMax
    ''' function to in-memory allocation.
    ''' </summary>
    Private _SympID As Integer = -1
    Private _LSID As Integer = -1
    Private _LSOMID As Integer = -1
    Private _SOMID As Integer = -1
    Private _FavFolderID As Integer = -1
    Private _FavID As Integer = -1
    Private _KTID As Integer = -1

    ''' <summary>
    ''' Reading MedID allocates an ID: once seeded, every Get returns the counter and advances it.
    ''' Setting it seeds the counter, so MedID = 100 makes the next two reads return 100 and 101.
    ''' </summary>
    Public Property MedID() As Integer
        Get
            Return getMaxMedID()
        End Get
        Set(ByVal Value As Integer)
            _MedID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same allocate-on-read pattern for symptom IDs; setting -1 returns the getter to querying the
    ''' database.
    ''' </summary>
    Public Property SympID() As Integer
        Get
            Return getMaxSymptID()
        End Get
        Set(ByVal Value As Integer)
            _SympID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern for SymptomeOfMedikament IDs.
    ''' </summary>
    Public Property SOMID() As Integer
        Get
            Return getMaxSOMID()
        End Get
        Set(ByVal Value As Integer)
            _SOMID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern for Leitsymptome IDs.
    ''' </summary>
    Public Property LSID() As Integer
        Get
            Return getMaxLSID()
        End Get
        Set(ByVal Value As Integer)
            _LSID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern for LeitsymptomeOfMedikament IDs.
    ''' </summary>
    Public Property LSOMID() As Integer
        Get
            Return getMaxLSOMID()
        End Get
        Set(ByVal Value As Integer)
            _LSOMID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern for KoerperTeile IDs.
    ''' </summary>
    Public Property KTID() As Integer
        Get
            Return getMaxKTID()
        End Get
        Set(ByVal Value As Integer)
            _KTID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same pattern for FavFolder IDs; because its getter passes no transaction, reading it inside
    ''' a pending transaction fails when the counter is not seeded.
    ''' </summary>
    Public Property FavFolderID() As Integer
        Get
            Return getMaxFavFolderID()
        End Get
        Set(ByVal Value As Integer)
            _FavFolderID = Value
        End Set
    End Property

#End Region

End Class
