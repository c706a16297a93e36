Option Strict Off
Option Explicit On

Partial Public Class dsRep
    Inherits Global.System.Data.DataSet
    
    Public Delegate Sub BedeutungenRowChangeEventHandler(ByVal sender As Object, ByVal e As BedeutungenRowChangeEvent)
    
    Public Delegate Sub FachbegriffeRowChangeEventHandler(ByVal sender As Object, ByVal e As FachbegriffeRowChangeEvent)
    
    Public Delegate Sub FavFolderRowChangeEventHandler(ByVal sender As Object, ByVal e As FavFolderRowChangeEvent)
    
    Public Delegate Sub FavoritesRowChangeEventHandler(ByVal sender As Object, ByVal e As FavoritesRowChangeEvent)
    
    Public Delegate Sub KoerperTeileRowChangeEventHandler(ByVal sender As Object, ByVal e As KoerperTeileRowChangeEvent)
    
    Public Delegate Sub LeitsymptomeOfMedikamentRowChangeEventHandler(ByVal sender As Object, ByVal e As LeitsymptomeOfMedikamentRowChangeEvent)
    
    Public Delegate Sub LeitsymptomeRowChangeEventHandler(ByVal sender As Object, ByVal e As LeitsymptomeRowChangeEvent)
    
    Public Delegate Sub MedikamenteRowChangeEventHandler(ByVal sender As Object, ByVal e As MedikamenteRowChangeEvent)
    
    Public Delegate Sub SymptomeOFMedikamentRowChangeEventHandler(ByVal sender As Object, ByVal e As SymptomeOFMedikamentRowChangeEvent)
    
    Public Delegate Sub SymptomeRowChangeEventHandler(ByVal sender As Object, ByVal e As SymptomeRowChangeEvent)
    
    Partial Public Class KoerperTeileRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableKoerperTeile.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle KoerperTeile ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableKoerperTeile.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableKoerperTeile.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableKoerperTeile.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetSymptomeRows() As SymptomeRow()
            If (Me.Table.ChildRelations("KoerperTeileSymptome") Is Nothing) Then
                Return New SymptomeRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("KoerperTeileSymptome")),SymptomeRow())
            End If
        End Function
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class LeitsymptomeOfMedikamentRow
        Inherits Global.System.Data.DataRow
        
        Private tableLeitsymptomeOfMedikament As LeitsymptomeOfMedikamentDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableLeitsymptomeOfMedikament = CType(Me.Table,LeitsymptomeOfMedikamentDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableLeitsymptomeOfMedikament.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableLeitsymptomeOfMedikament.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MedikamentID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLeitsymptomeOfMedikament.MedikamentIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte MedikamentID in Tabelle LeitsymptomeOfMedikament ist" & _ 
                            " DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLeitsymptomeOfMedikament.MedikamentIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LeitsymptomID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableLeitsymptomeOfMedikament.LeitsymptomIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte LeitsymptomID in Tabelle LeitsymptomeOfMedikament ist " & _ 
                            "DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLeitsymptomeOfMedikament.LeitsymptomIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MedikamenteRow() As MedikamenteRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("MedikamenteLeitsymptomeOfMedikament")),MedikamenteRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("MedikamenteLeitsymptomeOfMedikament"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LeitsymptomeRow() As LeitsymptomeRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("LeitsymptomeLeitsymptomeOfMedikament")),LeitsymptomeRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("LeitsymptomeLeitsymptomeOfMedikament"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMedikamentIDNull() As Boolean
            Return Me.IsNull(Me.tableLeitsymptomeOfMedikament.MedikamentIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMedikamentIDNull()
            Me(Me.tableLeitsymptomeOfMedikament.MedikamentIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLeitsymptomIDNull() As Boolean
            Return Me.IsNull(Me.tableLeitsymptomeOfMedikament.LeitsymptomIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLeitsymptomIDNull()
            Me(Me.tableLeitsymptomeOfMedikament.LeitsymptomIDColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class LeitsymptomeRow
        Inherits Global.System.Data.DataRow
        
        Private tableLeitsymptome As LeitsymptomeDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableLeitsymptome = CType(Me.Table,LeitsymptomeDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableLeitsymptome.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableLeitsymptome.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableLeitsymptome.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle Leitsymptome ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLeitsymptome.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableLeitsymptome.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableLeitsymptome.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetLeitsymptomeOfMedikamentRows() As LeitsymptomeOfMedikamentRow()
            If (Me.Table.ChildRelations("LeitsymptomeLeitsymptomeOfMedikament") Is Nothing) Then
                Return New LeitsymptomeOfMedikamentRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("LeitsymptomeLeitsymptomeOfMedikament")),LeitsymptomeOfMedikamentRow())
            End If
        End Function
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FachbegriffeRow
        Inherits Global.System.Data.DataRow
        
        Private tableFachbegriffe As FachbegriffeDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableFachbegriffe = CType(Me.Table,FachbegriffeDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableFachbegriffe.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableFachbegriffe.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Text() As String
            Get
                Try 
                    Return CType(Me(Me.tableFachbegriffe.TextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Text in Tabelle Fachbegriffe ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFachbegriffe.TextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTextNull() As Boolean
            Return Me.IsNull(Me.tableFachbegriffe.TextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTextNull()
            Me(Me.tableFachbegriffe.TextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetBedeutungenRows() As BedeutungenRow()
            If (Me.Table.ChildRelations("BedeutungenFachbegriffe") Is Nothing) Then
                Return New BedeutungenRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("BedeutungenFachbegriffe")),BedeutungenRow())
            End If
        End Function
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class BedeutungenRow
        Inherits Global.System.Data.DataRow
        
        Private tableBedeutungen As BedeutungenDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableBedeutungen = CType(Me.Table,BedeutungenDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableBedeutungen.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableBedeutungen.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FachBegriffsID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableBedeutungen.FachBegriffsIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte FachBegriffsID in Tabelle Bedeutungen ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableBedeutungen.FachBegriffsIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Text() As String
            Get
                Try 
                    Return CType(Me(Me.tableBedeutungen.TextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Text in Tabelle Bedeutungen ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableBedeutungen.TextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FachbegriffeRow() As FachbegriffeRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("BedeutungenFachbegriffe")),FachbegriffeRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("BedeutungenFachbegriffe"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsFachBegriffsIDNull() As Boolean
            Return Me.IsNull(Me.tableBedeutungen.FachBegriffsIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetFachBegriffsIDNull()
            Me(Me.tableBedeutungen.FachBegriffsIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTextNull() As Boolean
            Return Me.IsNull(Me.tableBedeutungen.TextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTextNull()
            Me(Me.tableBedeutungen.TextColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FavFolderRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As FavFolderRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As FavFolderRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As FavFolderRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FavoritesRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As FavoritesRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As FavoritesRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As FavoritesRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class MedikamenteRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As MedikamenteRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As MedikamenteRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As MedikamenteRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SymptomeRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As SymptomeRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As SymptomeRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As SymptomeRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SymptomeOFMedikamentRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As SymptomeOFMedikamentRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As SymptomeOFMedikamentRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As SymptomeOFMedikamentRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class KoerperTeileRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As KoerperTeileRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As KoerperTeileRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As KoerperTeileRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class LeitsymptomeOfMedikamentRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As LeitsymptomeOfMedikamentRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As LeitsymptomeOfMedikamentRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As LeitsymptomeOfMedikamentRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class LeitsymptomeRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As LeitsymptomeRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As LeitsymptomeRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As LeitsymptomeRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FachbegriffeRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As FachbegriffeRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As FachbegriffeRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As FachbegriffeRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class BedeutungenRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As BedeutungenRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As BedeutungenRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As BedeutungenRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
