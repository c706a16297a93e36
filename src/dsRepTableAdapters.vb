Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Namespace dsRepTableAdapters

    '''<summary>
    '''Gemeinsamer Teil aller TableAdapter von dsRep: baut aus Tabellenname und Spaltenliste den
    '''SQLiteDataAdapter mit Select-, Insert-, Update- und Delete-Command. Update und Delete
    '''arbeiten über die ID; Insert schreibt die ID mit, weil das Programm jede ID selbst vergibt.
    '''</summary>
    Public MustInherit Class TableAdapterBase

        ''' <summary>
        ''' Built once in the constructor; Connection and Transaction are set on its commands.
        ''' </summary>
        Private _adapter As SQLiteDataAdapter

        ''' <summary>
        ''' Filled on first read of Connection from the settings connection string, or through the
        ''' setter.
        ''' </summary>
        Private _connection As SQLiteConnection

        ''' <summary>
        ''' The dsRep table name, which the manager uses to find the table; it can differ from the
        ''' DB name, such as SymptomeOFMedikament and SymptomeOfMedikament.
        ''' </summary>
        Private _tableName As String

        ''' <param name="dbTable">Tabelle in der Datenbank</param>
        ''' <param name="dataSetTable">Tabelle in dsRep</param>
        ''' <param name="columns">Spalten, die erste ist die ID</param>
        Protected Sub New(ByVal dbTable As String, ByVal dataSetTable As String, ByVal ParamArray columns() As String)
            _tableName = dataSetTable
            ' values and sets get one entry per column, ID included. For Leitsymptome (ID, Name):
            ' values = @ID, @Name and sets = ID = @ID, Name = @Name.
            Dim values(columns.Length - 1) As String
            Dim sets(columns.Length - 1) As String
            For i As Integer = 0 To columns.Length - 1
                values(i) = "@" & columns(i)
                sets(i) = columns(i) & " = @" & columns(i)
            Next
            _adapter = New SQLiteDataAdapter
            _adapter.SelectCommand = New SQLiteCommand("SELECT " & String.Join(", ", columns) & " FROM " & dbTable)
            _adapter.InsertCommand = New SQLiteCommand("INSERT INTO " & dbTable & " (" & String.Join(", ", columns) & ") VALUES (" & String.Join(", ", values) & ")")
            ' For Leitsymptome this gives UPDATE Leitsymptome SET ID = @ID, Name = @Name WHERE ID
            ' = @Original_ID, so unlike the Jet adapters the UPDATE here also writes ID.
            _adapter.UpdateCommand = New SQLiteCommand("UPDATE " & dbTable & " SET " & String.Join(", ", sets) & " WHERE ID = @Original_ID")
            _adapter.DeleteCommand = New SQLiteCommand("DELETE FROM " & dbTable & " WHERE ID = @Original_ID")
            ' Parameters are bound by name here, so their order in the collection does not need to
            ' follow the SQL text. NewParameter is called once per command, so each command gets
            ' its own parameter object.
            For Each col As String In columns
                _adapter.InsertCommand.Parameters.Add(NewParameter("@" & col, col, DataRowVersion.Current))
                _adapter.UpdateCommand.Parameters.Add(NewParameter("@" & col, col, DataRowVersion.Current))
            Next
            ' @Original_ID reads the Original version, so WHERE finds the stored row even when SET
            ' changes ID; a Deleted row has only that version.
            _adapter.UpdateCommand.Parameters.Add(NewParameter("@Original_ID", "ID", DataRowVersion.Original))
            _adapter.DeleteCommand.Parameters.Add(NewParameter("@Original_ID", "ID", DataRowVersion.Original))
        End Sub

        ''' <summary>
        ''' The parameter holds no value; Update reads it from each row through SourceColumn and
        ''' SourceVersion.
        ''' </summary>
        Private Shared Function NewParameter(ByVal name As String, ByVal sourceColumn As String, ByVal version As DataRowVersion) As SQLiteParameter
            Dim param As New SQLiteParameter(name)
            param.SourceColumn = sourceColumn
            param.SourceVersion = version
            Return param
        End Function

        ''' <summary>
        ''' Lets Connection and Transaction reach all four commands in one loop.
        ''' </summary>
        Private Function Commands() As SQLiteCommand()
            Return New SQLiteCommand() {_adapter.SelectCommand, _adapter.InsertCommand, _adapter.UpdateCommand, _adapter.DeleteCommand}
        End Function

        ''' <summary>
        ''' Protected Friend so the manager can pass a set of rows to Update.
        ''' </summary>
        Protected Friend ReadOnly Property Adapter() As SQLiteDataAdapter
            Get
                Return _adapter
            End Get
        End Property

        '''<summary>Name der Tabelle in dsRep.</summary>
        Friend ReadOnly Property TableName() As String
            Get
                Return _tableName
            End Get
        End Property

        ''' <summary>
        ''' The getter creates the connection only once, and it goes through the setter, so all four
        ''' commands get it too.
        ''' </summary>
        Friend Property Connection() As SQLiteConnection
            Get
                If _connection Is Nothing Then
                    Me.Connection = New SQLiteConnection(My.Settings.NORDEVELORIUMConnectionString)
                End If
                Return _connection
            End Get
            Set(ByVal value As SQLiteConnection)
                _connection = value
                For Each cmd As SQLiteCommand In Commands()
                    cmd.Connection = value
                Next
            End Set
        End Property

        ''' <summary>
        ''' UpdateAll sets this to its transaction and back to Nothing in its Finally block.
        ''' </summary>
        Friend WriteOnly Property Transaction() As SQLiteTransaction
            Set(ByVal value As SQLiteTransaction)
                For Each cmd As SQLiteCommand In Commands()
                    cmd.Transaction = value
                Next
            End Set
        End Property

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return _adapter.Fill(dataTable)
        End Function

        ''' <summary>
        ''' Writes one row with the command for its state and returns the number of rows written.
        ''' </summary>
        Public Function Update(ByVal dataRow As DataRow) As Integer
            Return _adapter.Update(New DataRow() {dataRow})
        End Function

    End Class

    Public Class MedikamenteTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            ' The first column must be ID, because Update and Delete look rows up by ID.
            MyBase.New("Medikamente", "Medikamente", "ID", "Name", "Koerper", "Geist", "Rechts", "Links", "PotenzMin", "PotenzMax", "Beschreibung")
        End Sub
    End Class

    Public Class LeitsymptomeTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("Leitsymptome", "Leitsymptome", "ID", "Name")
        End Sub
    End Class

    Public Class KoerperTeileTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("KoerperTeile", "KoerperTeile", "ID", "Name")
        End Sub
    End Class

    Public Class SymptomeTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("Symptome", "Symptome", "ID", "Text", "KoerperTeilID")
        End Sub
    End Class

    Public Class LeitsymptomeOfMedikamentTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("LeitsymptomeOfMedikament", "LeitsymptomeOfMedikament", "ID", "MedikamentID", "LeitsymptomID")
        End Sub
    End Class

    Public Class SymptomeOFMedikamentTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            ' The first name goes into the SQL; the second is the one the manager looks up in
            ' dataSet.Tables.
            MyBase.New("SymptomeOfMedikament", "SymptomeOFMedikament", "ID", "MedikamentID", "SymptomID")
        End Sub
    End Class

    Public Class FavFolderTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("FavFolder", "FavFolder", "ID", "Name", "ParentID")
        End Sub
    End Class

    Public Class FavoritesTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("Favorites", "Favorites", "ID", "MedID", "FolderID")
        End Sub
    End Class

    Public Class FachbegriffeTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("Fachbegriffe", "Fachbegriffe", "ID", "Text")
        End Sub
    End Class

    Public Class BedeutungenTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("Bedeutungen", "Bedeutungen", "ID", "FachBegriffsID", "Text")
        End Sub
    End Class

    '''<summary>
    '''Schreibt alle Änderungen von dsRep in einer Transaktion zurück: Einfügen und Ändern
    '''Eltern vor Kindern, Löschen Kinder vor Eltern.
    '''</summary>
    Public Class TableAdapterManager

        ''' <summary>
        ''' UpdateInsertDelete runs the update pass before the insert pass; deletes come last in
        ''' both orders.
        ''' </summary>
        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
            UpdateInsertDelete = 1
        End Enum

        ''' <summary>
        ''' If this is Nothing, the Connection getter falls back to the first adapter.
        ''' </summary>
        Private _connection As SQLiteConnection

        ''' <summary>
        ''' Not set means 0, which is InsertUpdateDelete.
        ''' </summary>
        Public Property UpdateOrder As UpdateOrderOption

        ''' <summary>
        ''' Adapters left as Nothing are dropped by Adapters(), and their tables are not written.
        ''' </summary>
        Public Property MedikamenteTableAdapter As MedikamenteTableAdapter

        Public Property LeitsymptomeTableAdapter As LeitsymptomeTableAdapter

        Public Property KoerperTeileTableAdapter As KoerperTeileTableAdapter

        Public Property FavFolderTableAdapter As FavFolderTableAdapter

        Public Property FachbegriffeTableAdapter As FachbegriffeTableAdapter

        Public Property SymptomeTableAdapter As SymptomeTableAdapter

        Public Property LeitsymptomeOfMedikamentTableAdapter As LeitsymptomeOfMedikamentTableAdapter

        Public Property SymptomeOFMedikamentTableAdapter As SymptomeOFMedikamentTableAdapter

        Public Property FavoritesTableAdapter As FavoritesTableAdapter

        Public Property BedeutungenTableAdapter As BedeutungenTableAdapter

        '''<summary>Die gesetzte Verbindung, sonst die des ersten TableAdapters.</summary>
        Public Property Connection() As SQLiteConnection
            Get
                If Not _connection Is Nothing Then
                    Return _connection
                End If
                Dim tas As List(Of TableAdapterBase) = Adapters()
                If tas.Count > 0 Then
                    ' Reading tas(0).Connection creates a connection from the settings if that
                    ' adapter has none. Without any adapter the getter returns Nothing, and
                    ' UpdateAll needs a connection.
                    Return tas(0).Connection
                End If
                Return Nothing
            End Get
            Set(ByVal value As SQLiteConnection)
                _connection = value
            End Set
        End Property

        '''<summary>Die gesetzten TableAdapter, Eltern vor Kindern.</summary>
        Private Function Adapters() As List(Of TableAdapterBase)
            ' Parent tables come before the tables that point to them; Fachbegriffe, for example,
            ' comes before Bedeutungen.
            Dim all As New List(Of TableAdapterBase)(New TableAdapterBase() {MedikamenteTableAdapter, LeitsymptomeTableAdapter, KoerperTeileTableAdapter, FavFolderTableAdapter, FachbegriffeTableAdapter, SymptomeTableAdapter, LeitsymptomeOfMedikamentTableAdapter, SymptomeOFMedikamentTableAdapter, FavoritesTableAdapter, BedeutungenTableAdapter})
            ' Removing the Nothing entries is safe because tables are found by name, not by index.
            all.RemoveAll(Function(ta) ta Is Nothing)
            Return all
        End Function

        Public Function UpdateAll(ByVal dataSet As dsRep) As Integer
            If Not dataSet.HasChanges Then
                Return 0
            End If
            Dim tas As List(Of TableAdapterBase) = Adapters()
            Dim workConnection As SQLiteConnection = Me.Connection
            Dim workConnOpened As Boolean
            ' The connection is opened only if it was closed; workConnOpened makes the Finally
            ' block close only what was opened here.
            If workConnection.State = ConnectionState.Closed Then
                workConnection.Open()
                workConnOpened = True
            End If
            Dim workTransaction As SQLiteTransaction = workConnection.BeginTransaction
            ' Maps each adapter to its own connection, so the Finally block can put it back; an
            ' adapter without one gets a new connection from the settings when it is read here.
            Dim revertConnections As New Dictionary(Of TableAdapterBase, SQLiteConnection)
            Dim allChangedRows As New List(Of DataRow)
            Dim result As Integer
            Try
                For Each ta As TableAdapterBase In tas
                    revertConnections.Add(ta, ta.Connection)
                    ta.Connection = workConnection
                    ta.Transaction = workTransaction
                Next
                If UpdateOrder = UpdateOrderOption.UpdateInsertDelete Then
                    ' In UpdateInsertDelete order, changed rows are written before new ones; both
                    ' passes go parents first.
                    result += UpdateRows(dataSet, tas, DataViewRowState.ModifiedCurrent, allChangedRows)
                    result += UpdateRows(dataSet, tas, DataViewRowState.Added, allChangedRows)
                Else
                    result += UpdateRows(dataSet, tas, DataViewRowState.Added, allChangedRows)
                    result += UpdateRows(dataSet, tas, DataViewRowState.ModifiedCurrent, allChangedRows)
                End If
                ' Reverse changes the list from this call only, since Adapters() builds a new one
                ' each time; deletes then run children before parents.
                tas.Reverse()
                result += UpdateRows(dataSet, tas, DataViewRowState.Deleted, allChangedRows)
                ' Commit comes before AcceptChanges, so rows are accepted only once the writes are
                ' stored.
                workTransaction.Commit()
                For Each row As DataRow In allChangedRows
                    row.AcceptChanges()
                Next
            Catch
                ' Rolls back all passes and then rethrows the original exception.
                workTransaction.Rollback()
                Throw
            Finally
                ' A connection that was already open stays open for the caller.
                If workConnOpened Then
                    workConnection.Close()
                End If
                ' Only adapters stored in the dictionary are restored; each gets its own
                ' connection back and loses the transaction.
                For Each ta As TableAdapterBase In revertConnections.Keys
                    ta.Connection = revertConnections(ta)
                    ta.Transaction = Nothing
                Next
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Writes one row state over the adapters in the order of tas and returns the total number
        ''' of rows written.
        ''' </summary>
        Private Shared Function UpdateRows(ByVal dataSet As dsRep, ByVal tas As List(Of TableAdapterBase), ByVal state As DataViewRowState, ByVal allChangedRows As List(Of DataRow)) As Integer
            Dim result As Integer
            For Each ta As TableAdapterBase In tas
                ' The table is found by the adapter's dsRep name; Select with Deleted finds the
                ' removed rows through their Original values.
                Dim rows() As DataRow = dataSet.Tables(ta.TableName).Select(Nothing, Nothing, state)
                If rows.Length > 0 Then
                    ' Tables without rows in this state are skipped, and the written rows are
                    ' collected for AcceptChanges after the commit.
                    result += ta.Adapter.Update(rows)
                    allChangedRows.AddRange(rows)
                End If
            Next
            Return result
        End Function

    End Class

End Namespace
