Option Strict Off
Option Explicit On

Imports System.Data.OleDb

' TableAdapters of dsRepMDB for an Access .MDB file (Jet, System.Data.OleDb). Jet takes
' positional ? placeholders, so the parameters follow the order of the columns in the SQL.
Namespace dsRepMDBTableAdapters

    ''' <summary>
    ''' Common part of the eight adapters: one OleDbDataAdapter whose four commands are built
    ''' from the DB table name and the columns of the typed table. ID is the key. The program
    ''' sets every ID itself, so INSERT writes ID too and UPDATE leaves it alone.
    ''' </summary>
    Public MustInherit Class TableAdapterBase
        Inherits Global.System.ComponentModel.Component

        ''' <summary>
        ''' Holds the only data adapter of the table; Connection and Transaction have no fields of
        ''' their own and read or write through to its four commands.
        ''' </summary>
        Private _adapter As OleDbDataAdapter

        ''' <summary>
        ''' dtSchema is only read for its column names and data types, so each subclass passes a
        ''' new, empty typed table.
        ''' </summary>
        Protected Sub New(ByVal strDBTable As String, ByVal dtSchema As DataTable)
            _adapter = BuildAdapter(strDBTable, dtSchema)
        End Sub

        ''' <summary>
        ''' TableAdapterManager uses this to switch AcceptChangesDuringUpdate and to call Update on
        ''' a chosen set of rows.
        ''' </summary>
        Friend ReadOnly Property Adapter() As OleDbDataAdapter
            Get
                Return _adapter
            End Get
        End Property

        ''' <summary>
        ''' The getter reads SelectCommand only, while the setter writes all four commands; they
        ''' agree as long as the connection is set through this property.
        ''' </summary>
        Friend Property Connection() As OleDbConnection
            Get
                Return _adapter.SelectCommand.Connection
            End Get
            Set(ByVal value As OleDbConnection)
                ' Commands() returns a new array each time, but it holds the adapter's own command
                ' objects, so setting them here changes the adapter.
                For Each cmd As OleDbCommand In Commands()
                    cmd.Connection = value
                Next
            End Set
        End Property

        ''' <summary>
        ''' UpdateAll sets this to its transaction before writing and back to Nothing in its Finally
        ''' block.
        ''' </summary>
        Friend WriteOnly Property Transaction() As OleDbTransaction
            Set(ByVal value As OleDbTransaction)
                For Each cmd As OleDbCommand In Commands()
                    cmd.Transaction = value
                Next
            End Set
        End Property

        ''' <summary>
        ''' Runs SelectCommand and returns the number of rows added or refreshed in dataTable.
        ''' </summary>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Return _adapter.Fill(dataTable)
        End Function

        ''' <summary>
        ''' The order of the commands does not matter; callers only loop over them.
        ''' </summary>
        Private Function Commands() As OleDbCommand()
            Return New OleDbCommand() {_adapter.SelectCommand, _adapter.InsertCommand, _adapter.UpdateCommand, _adapter.DeleteCommand}
        End Function

        ''' <summary>
        ''' For Medikamente (ID, Name, ..., Beschreibung) this gives
        ''' SELECT [ID], [Name], ... FROM [Medikamente],
        ''' INSERT INTO [Medikamente] ([ID], [Name], ...) VALUES (?, ?, ...),
        ''' UPDATE [Medikamente] SET [Name] = ?, ... WHERE [ID] = ? and
        ''' DELETE FROM [Medikamente] WHERE [ID] = ?; the WHERE ID comes from the Original row version.
        ''' </summary>
        Private Shared Function BuildAdapter(ByVal strDBTable As String, ByVal dtSchema As DataTable) As OleDbDataAdapter
            Dim da As New OleDbDataAdapter
            Dim cols As New List(Of String)
            Dim sets As New List(Of String)
            ' One pass builds both lists in column order. cols has every column, sets has every
            ' column but ID. For Leitsymptome (ID, Name) this gives cols = [ID], [Name] and sets =
            ' [Name] = ?.
            For Each col As DataColumn In dtSchema.Columns
                ' The brackets quote each name, so a column name that is a Jet reserved word or
                ' has a space still parses.
                cols.Add("[" & col.ColumnName & "]")
                If col.ColumnName <> "ID" Then sets.Add("[" & col.ColumnName & "] = ?")
            Next
            da.SelectCommand = New OleDbCommand("SELECT " & String.Join(", ", cols) & " FROM [" & strDBTable & "]")
            ' ConvertAll turns every column into one "?", so the VALUES list always has as many
            ' placeholders as the column list: (?, ?) for two columns.
            da.InsertCommand = New OleDbCommand("INSERT INTO [" & strDBTable & "] (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", cols.ConvertAll(Function(s) "?")) & ")")
            ' The text has one placeholder per non-ID column plus the one in WHERE; the parameters
            ' added below match that count and order.
            da.UpdateCommand = New OleDbCommand("UPDATE [" & strDBTable & "] SET " & String.Join(", ", sets) & " WHERE [ID] = ?")
            da.DeleteCommand = New OleDbCommand("DELETE FROM [" & strDBTable & "] WHERE [ID] = ?")
            ' A second pass over the columns in the same order as the SQL text, because Jet binds
            ' parameters by position and not by name.
            For Each col As DataColumn In dtSchema.Columns
                AddParam(da.InsertCommand, col, DataRowVersion.Current)
                If col.ColumnName <> "ID" Then AddParam(da.UpdateCommand, col, DataRowVersion.Current)
            Next
            ' Added after the loop because the WHERE placeholder is the last one in the UPDATE
            ' text. The Original version finds the stored row even if ID was changed in memory.
            AddParam(da.UpdateCommand, dtSchema.Columns("ID"), DataRowVersion.Original)
            ' A Deleted row has only an Original version, so DELETE reads ID from it.
            AddParam(da.DeleteCommand, dtSchema.Columns("ID"), DataRowVersion.Original)
            Return da
        End Function

        Private Shared Sub AddParam(ByVal cmd As OleDbCommand, ByVal col As DataColumn, ByVal ver As DataRowVersion)
            Dim oType As OleDbType
            ' Int32, Int16 and Boolean get matching OleDb types; every other type, String for
            ' example, is passed as WChar.
            Select Case Type.GetTypeCode(col.DataType)
                Case TypeCode.Int32 : oType = OleDbType.Integer
                Case TypeCode.Int16 : oType = OleDbType.SmallInt
                Case TypeCode.Boolean : oType = OleDbType.Boolean
                Case Else : oType = OleDbType.WChar
            End Select
            ' The "@" name is only a label, since Jet binds by position. Size 0 leaves the length
            ' to the value, and the source column makes Update read each value from the row.
            Dim p As OleDbParameter = cmd.Parameters.Add("@" & col.ColumnName, oType, 0, col.ColumnName)
            p.SourceVersion = ver
        End Sub
    End Class

    Public Class MedikamenteTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            ' The DB table and the typed table share the name here; only the typed table's columns
            ' are used.
            MyBase.New("Medikamente", New dsRepMDB.MedikamenteDataTable())
        End Sub
    End Class

    Public Class LeitsymptomeOfMedikamentTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("LeitsymptomeOfMedikament", New dsRepMDB.LeitsymptomeOfMedikamentDataTable())
        End Sub
    End Class

    Public Class SymptomeOFMedikamentTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            ' The DB table is named SymptomeOfMedikament while the typed table is
            ' SymptomeOFMedikamentDataTable; only the first goes into the SQL.
            MyBase.New("SymptomeOfMedikament", New dsRepMDB.SymptomeOFMedikamentDataTable())
        End Sub
    End Class

    Public Class LeitsymptomeTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("Leitsymptome", New dsRepMDB.LeitsymptomeDataTable())
        End Sub
    End Class

    Public Class SymptomeTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("Symptome", New dsRepMDB.SymptomeDataTable())
        End Sub
    End Class

    Public Class KoerperTeileTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("KoerperTeile", New dsRepMDB.KoerperTeileDataTable())
        End Sub
    End Class

    Public Class FavFolderTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("FavFolder", New dsRepMDB.FavFolderDataTable())
        End Sub
    End Class

    Public Class FavoritesTableAdapter
        Inherits TableAdapterBase
        Public Sub New()
            MyBase.New("Favorites", New dsRepMDB.FavoritesDataTable())
        End Sub
    End Class

    ''' <summary>
    ''' Writes all changes of a dsRepMDB in one transaction: inserts and updates parents before
    ''' children, deletes children before parents.
    ''' </summary>
    Public Class TableAdapterManager
        Inherits Global.System.ComponentModel.Component

        ''' <summary>
        ''' UpdateInsertDelete swaps the insert and update passes; deletes come last in both orders.
        ''' </summary>
        Public Enum UpdateOrderOption
            InsertUpdateDelete = 0
            UpdateInsertDelete = 1
        End Enum

        ''' <summary>
        ''' If this is Nothing, the Connection getter falls back to the adapters.
        ''' </summary>
        Private _connection As OleDbConnection

        ''' <summary>
        ''' Not set means 0, which is InsertUpdateDelete.
        ''' </summary>
        Public Property UpdateOrder As UpdateOrderOption
        ''' <summary>
        ''' An adapter left as Nothing makes UpdateAll skip its table; its changes are neither
        ''' written nor accepted.
        ''' </summary>
        Public Property MedikamenteTableAdapter As MedikamenteTableAdapter
        Public Property LeitsymptomeOfMedikamentTableAdapter As LeitsymptomeOfMedikamentTableAdapter
        Public Property SymptomeOFMedikamentTableAdapter As SymptomeOFMedikamentTableAdapter
        Public Property LeitsymptomeTableAdapter As LeitsymptomeTableAdapter
        Public Property SymptomeTableAdapter As SymptomeTableAdapter
        Public Property KoerperTeileTableAdapter As KoerperTeileTableAdapter
        Public Property FavFolderTableAdapter As FavFolderTableAdapter
        Public Property FavoritesTableAdapter As FavoritesTableAdapter

        ''' <summary>
        ''' The connection set here, otherwise that of the first adapter that has one.
        ''' </summary>
        Friend Property Connection() As OleDbConnection
            Get
                If _connection IsNot Nothing Then Return _connection
                For Each ta As TableAdapterBase In Adapters()
                    ' Adapters that are Nothing or have no connection are skipped. UpdateAll needs
                    ' this getter to return a connection.
                    If ta IsNot Nothing AndAlso ta.Connection IsNot Nothing Then Return ta.Connection
                Next
                Return Nothing
            End Get
            Set(ByVal value As OleDbConnection)
                _connection = value
            End Set
        End Property

        ' Parents first: Medikamente, Leitsymptome, KoerperTeile and FavFolder before the tables
        ' that point to them. Tables() has the same order.
        Private Function Adapters() As TableAdapterBase()
            ' UpdateAll pairs Adapters()(i) with Tables(ds)(i) by index, so both arrays must keep
            ' the same order and length; Nothing entries stay in place for that reason.
            Return New TableAdapterBase() {MedikamenteTableAdapter, LeitsymptomeTableAdapter, KoerperTeileTableAdapter, FavFolderTableAdapter, _
                                          SymptomeTableAdapter, LeitsymptomeOfMedikamentTableAdapter, SymptomeOFMedikamentTableAdapter, FavoritesTableAdapter}
        End Function

        Private Shared Function Tables(ByVal ds As dsRepMDB) As DataTable()
            Return New DataTable() {ds.Medikamente, ds.Leitsymptome, ds.KoerperTeile, ds.FavFolder, _
                                    ds.Symptome, ds.LeitsymptomeOfMedikament, ds.SymptomeOFMedikament, ds.Favorites}
        End Function

        Public Function UpdateAll(ByVal dataSet As dsRepMDB) As Integer
            If dataSet Is Nothing Then Throw New ArgumentNullException("dataSet")
            ' Without changes, no connection is opened and no transaction is begun.
            If Not dataSet.HasChanges Then Return 0
            Dim tas() As TableAdapterBase = Adapters()
            Dim dts() As DataTable = Tables(dataSet)
            ' Indexed like tas, so the Finally block can restore each adapter's connection and
            ' accept flag.
            Dim oldCon(tas.Length - 1) As OleDbConnection
            Dim oldAccept(tas.Length - 1) As Boolean
            ' Gathers every row passed to Update, so they can all be accepted after the commit.
            Dim done As New List(Of DataRow)
            Dim result As Integer
            Dim con As OleDbConnection = Me.Connection
            Dim bOpened As Boolean
            ' The connection is opened only if it was closed; bOpened makes the Finally block
            ' close only a connection opened here.
            If con.State = ConnectionState.Closed Then
                con.Open()
                bOpened = True
            End If
            Dim trans As OleDbTransaction = con.BeginTransaction
            Try
                ' Rows are accepted only after the commit, so a rollback leaves them pending.
                For i As Integer = 0 To tas.Length - 1
                    If tas(i) IsNot Nothing Then
                        oldCon(i) = tas(i).Connection
                        ' The caller's setting is saved before it is switched off, and put back in
                        ' the Finally block.
                        oldAccept(i) = tas(i).Adapter.AcceptChangesDuringUpdate
                        tas(i).Connection = con
                        tas(i).Transaction = trans
                        tas(i).Adapter.AcceptChangesDuringUpdate = False
                    End If
                Next
                ' With the default order, all eight tables get their Added rows, parents first,
                ' and then their ModifiedCurrent rows. UpdateInsertDelete reverses this to
                ' ModifiedCurrent first.
                Dim states() As DataViewRowState = New DataViewRowState() {DataViewRowState.Added, DataViewRowState.ModifiedCurrent}
                If UpdateOrder = UpdateOrderOption.UpdateInsertDelete Then Array.Reverse(states)
                For Each st As DataViewRowState In states
                    For i As Integer = 0 To tas.Length - 1
                        ' Because rows are not accepted during Update, a written row keeps its
                        ' state, and only the pass that matches its state selects it.
                        result += UpdateRows(tas(i), dts(i), st, done)
                    Next
                Next
                ' Deletes go through the tables backwards, so children are removed before the
                ' parent rows they point to.
                For i As Integer = tas.Length - 1 To 0 Step -1
                    result += UpdateRows(tas(i), dts(i), DataViewRowState.Deleted, done)
                Next
                trans.Commit()
                ' After the commit, Deleted rows leave their tables and all other rows become
                ' Unchanged.
                For Each row As DataRow In done
                    row.AcceptChanges()
                Next
            Catch
                trans.Rollback()
                Throw
            Finally
                ' Runs after success and after failure: it clears the transaction and restores
                ' each adapter's connection and accept flag.
                For i As Integer = 0 To tas.Length - 1
                    If tas(i) IsNot Nothing Then
                        tas(i).Transaction = Nothing
                        tas(i).Connection = oldCon(i)
                        tas(i).Adapter.AcceptChangesDuringUpdate = oldAccept(i)
                    End If
                Next
                ' A connection that was already open stays open for the caller.
                If bOpened Then con.Close()
            End Try
            ' The sum of the row counts returned by every Update call across all passes.
            Return result
        End Function

        ''' <summary>
        ''' Writes the rows of one state. In FavFolder, which points to itself, a folder is
        ''' inserted before its subfolders and deleted after them.
        ''' </summary>
        Private Shared Function UpdateRows(ByVal ta As TableAdapterBase, ByVal dt As DataTable, ByVal state As DataViewRowState, ByVal done As List(Of DataRow)) As Integer
            ' An unset adapter writes nothing and adds no rows to done.
            If ta Is Nothing Then Return 0
            ' Select filters by row state; DataViewRowState.Deleted finds rows that are gone from
            ' the normal view.
            Dim rows() As DataRow = dt.Select(Nothing, Nothing, state)
            If rows.Length = 0 Then Return 0
            For Each rel As DataRelation In dt.ParentRelations
                ' Only a relation from the table to itself, such as FavFolder's parent folder,
                ' makes the rows be sorted.
                If rel.ParentTable Is dt Then
                    ' A Deleted row has no Current version, so its parent is looked up in the
                    ' Original version.
                    Dim ver As DataRowVersion = If(state = DataViewRowState.Deleted, DataRowVersion.Original, DataRowVersion.Current)
                    Dim depth(rows.Length - 1) As Integer
                    For i As Integer = 0 To rows.Length - 1
                        Dim p As DataRow = rows(i).GetParentRow(rel, ver)
                        ' depth counts a row's ancestors: a top folder gets 0, its subfolder 1,
                        ' and that subfolder's child 2. The bound dt.Rows.Count stops the loop if
                        ' the parent links form a cycle.
                        While p IsNot Nothing AndAlso depth(i) <= dt.Rows.Count
                            depth(i) += 1
                            p = p.GetParentRow(rel, ver)
                        End While
                    Next
                    ' Array.Sort(keys, items) orders rows by depth, smallest first, so a folder is
                    ' written before its subfolders. Rows of equal depth may change order among
                    ' themselves.
                    Array.Sort(depth, rows)
                    ' For deletes the order is reversed, so the deepest folders go first.
                    If state = DataViewRowState.Deleted Then Array.Reverse(rows)
                End If
            Next
            ' The rows are added before Update; if Update throws, the Catch rolls back and done is
            ' not used.
            done.AddRange(rows)
            ' Update writes only these rows, each with the command for its state, and returns the
            ' number of rows written.
            Return ta.Adapter.Update(rows)
        End Function
    End Class

End Namespace
