Partial Public Class dsRepMDB
    Inherits Global.System.Data.DataSet
    
    Partial Public Class FavFolderRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableFavFolder.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle FavFolder ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFavFolder.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ParentID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableFavFolder.ParentIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte ParentID in Tabelle FavFolder ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFavFolder.ParentIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FavFolderRowParent() As FavFolderRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_FavFolder_FavFolder")),FavFolderRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_FavFolder_FavFolder"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableFavFolder.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableFavFolder.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsParentIDNull() As Boolean
            Return Me.IsNull(Me.tableFavFolder.ParentIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetParentIDNull()
            Me(Me.tableFavFolder.ParentIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetFavFolderRows() As FavFolderRow()
            If (Me.Table.ChildRelations("FK_FavFolder_FavFolder") Is Nothing) Then
                Return New FavFolderRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_FavFolder_FavFolder")),FavFolderRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetFavoritesRows() As FavoritesRow()
            If (Me.Table.ChildRelations("FavoritesFavFolder") Is Nothing) Then
                Return New FavoritesRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FavoritesFavFolder")),FavoritesRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FavoritesRow
        Inherits Global.System.Data.DataRow
        
        Private tableFavorites As FavoritesDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableFavorites = CType(Me.Table,FavoritesDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableFavorites.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableFavorites.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MedID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableFavorites.MedIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte MedID in Tabelle Favorites ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFavorites.MedIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FolderID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableFavorites.FolderIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte FolderID in Tabelle Favorites ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFavorites.FolderIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MedikamenteRow() As MedikamenteRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FavoritesMedikamente")),MedikamenteRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FavoritesMedikamente"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property FavFolderRow() As FavFolderRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FavoritesFavFolder")),FavFolderRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FavoritesFavFolder"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMedIDNull() As Boolean
            Return Me.IsNull(Me.tableFavorites.MedIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMedIDNull()
            Me(Me.tableFavorites.MedIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsFolderIDNull() As Boolean
            Return Me.IsNull(Me.tableFavorites.FolderIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetFolderIDNull()
            Me(Me.tableFavorites.FolderIDColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class MedikamenteRow
        Inherits Global.System.Data.DataRow
        
        Private tableMedikamente As MedikamenteDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableMedikamente = CType(Me.Table,MedikamenteDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableMedikamente.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableMedikamente.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Name() As String
            Get
                Try 
                    Return CType(Me(Me.tableMedikamente.NameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Name in Tabelle Medikamente ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableMedikamente.NameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Koerper() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableMedikamente.KoerperColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Koerper in Tabelle Medikamente ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableMedikamente.KoerperColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Geist() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableMedikamente.GeistColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Geist in Tabelle Medikamente ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableMedikamente.GeistColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Rechts() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableMedikamente.RechtsColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Rechts in Tabelle Medikamente ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableMedikamente.RechtsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Links() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableMedikamente.LinksColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Links in Tabelle Medikamente ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableMedikamente.LinksColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PotenzMin() As Short
            Get
                Try 
                    Return CType(Me(Me.tableMedikamente.PotenzMinColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte PotenzMin in Tabelle Medikamente ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableMedikamente.PotenzMinColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property PotenzMax() As Short
            Get
                Try 
                    Return CType(Me(Me.tableMedikamente.PotenzMaxColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte PotenzMax in Tabelle Medikamente ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableMedikamente.PotenzMaxColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Beschreibung() As String
            Get
                If Me.IsBeschreibungNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableMedikamente.BeschreibungColumn),String)
                End If
            End Get
            Set
                Me(Me.tableMedikamente.BeschreibungColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNameNull() As Boolean
            Return Me.IsNull(Me.tableMedikamente.NameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNameNull()
            Me(Me.tableMedikamente.NameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsKoerperNull() As Boolean
            Return Me.IsNull(Me.tableMedikamente.KoerperColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetKoerperNull()
            Me(Me.tableMedikamente.KoerperColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsGeistNull() As Boolean
            Return Me.IsNull(Me.tableMedikamente.GeistColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetGeistNull()
            Me(Me.tableMedikamente.GeistColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsRechtsNull() As Boolean
            Return Me.IsNull(Me.tableMedikamente.RechtsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetRechtsNull()
            Me(Me.tableMedikamente.RechtsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsLinksNull() As Boolean
            Return Me.IsNull(Me.tableMedikamente.LinksColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetLinksNull()
            Me(Me.tableMedikamente.LinksColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPotenzMinNull() As Boolean
            Return Me.IsNull(Me.tableMedikamente.PotenzMinColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPotenzMinNull()
            Me(Me.tableMedikamente.PotenzMinColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPotenzMaxNull() As Boolean
            Return Me.IsNull(Me.tableMedikamente.PotenzMaxColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPotenzMaxNull()
            Me(Me.tableMedikamente.PotenzMaxColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsBeschreibungNull() As Boolean
            Return Me.IsNull(Me.tableMedikamente.BeschreibungColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetBeschreibungNull()
            Me(Me.tableMedikamente.BeschreibungColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetFavoritesRows() As FavoritesRow()
            If (Me.Table.ChildRelations("FavoritesMedikamente") Is Nothing) Then
                Return New FavoritesRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FavoritesMedikamente")),FavoritesRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetLeitsymptomeOfMedikamentRows() As LeitsymptomeOfMedikamentRow()
            If (Me.Table.ChildRelations("MedikamenteLeitsymptomeOfMedikament") Is Nothing) Then
                Return New LeitsymptomeOfMedikamentRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("MedikamenteLeitsymptomeOfMedikament")),LeitsymptomeOfMedikamentRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetSymptomeOFMedikamentRows() As SymptomeOFMedikamentRow()
            If (Me.Table.ChildRelations("MedikamenteSymptomeOFMedikament") Is Nothing) Then
                Return New SymptomeOFMedikamentRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("MedikamenteSymptomeOFMedikament")),SymptomeOFMedikamentRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SymptomeRow
        Inherits Global.System.Data.DataRow
        
        Private tableSymptome As SymptomeDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSymptome = CType(Me.Table,SymptomeDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableSymptome.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableSymptome.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Text() As String
            Get
                Try 
                    Return CType(Me(Me.tableSymptome.TextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte Text in Tabelle Symptome ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSymptome.TextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property KoerperTeilID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSymptome.KoerperTeilIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte KoerperTeilID in Tabelle Symptome ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSymptome.KoerperTeilIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property KoerperTeileRow() As KoerperTeileRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("KoerperTeileSymptome")),KoerperTeileRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("KoerperTeileSymptome"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTextNull() As Boolean
            Return Me.IsNull(Me.tableSymptome.TextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTextNull()
            Me(Me.tableSymptome.TextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsKoerperTeilIDNull() As Boolean
            Return Me.IsNull(Me.tableSymptome.KoerperTeilIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetKoerperTeilIDNull()
            Me(Me.tableSymptome.KoerperTeilIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetSymptomeOFMedikamentRows() As SymptomeOFMedikamentRow()
            If (Me.Table.ChildRelations("SymptomeSymptomeOFMedikament") Is Nothing) Then
                Return New SymptomeOFMedikamentRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("SymptomeSymptomeOFMedikament")),SymptomeOFMedikamentRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class SymptomeOFMedikamentRow
        Inherits Global.System.Data.DataRow
        
        Private tableSymptomeOFMedikament As SymptomeOFMedikamentDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableSymptomeOFMedikament = CType(Me.Table,SymptomeOFMedikamentDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableSymptomeOFMedikament.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableSymptomeOFMedikament.IDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MedikamentID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSymptomeOFMedikament.MedikamentIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte MedikamentID in Tabelle SymptomeOFMedikament ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSymptomeOFMedikament.MedikamentIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SymptomID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableSymptomeOFMedikament.SymptomIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte SymptomID in Tabelle SymptomeOFMedikament ist DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableSymptomeOFMedikament.SymptomIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MedikamenteRow() As MedikamenteRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("MedikamenteSymptomeOFMedikament")),MedikamenteRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("MedikamenteSymptomeOFMedikament"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SymptomeRow() As SymptomeRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("SymptomeSymptomeOFMedikament")),SymptomeRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("SymptomeSymptomeOFMedikament"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMedikamentIDNull() As Boolean
            Return Me.IsNull(Me.tableSymptomeOFMedikament.MedikamentIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMedikamentIDNull()
            Me(Me.tableSymptomeOFMedikament.MedikamentIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSymptomIDNull() As Boolean
            Return Me.IsNull(Me.tableSymptomeOFMedikament.SymptomIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSymptomIDNull()
            Me(Me.tableSymptomeOFMedikament.SymptomIDColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class KoerperTeileRow
        Inherits Global.System.Data.DataRow
        
        Private tableKoerperTeile As KoerperTeileDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableKoerperTeile = CType(Me.Table,KoerperTeileDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ID() As Integer
            Get
                Return CType(Me(Me.tableKoerperTeile.IDColumn),Integer)
            End Get
            Set
                Me(Me.tableKoerperTeile.IDColumn) = value
            End Set
        End Property
        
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
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class LeitsymptomeOfMedikamentRow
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
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte MedikamentID in Tabelle LeitsymptomeOfMedikament ist DBNu"& _ 
                            "ll.", e)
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
                    Throw New Global.System.Data.StrongTypingException("Der Wert für Spalte LeitsymptomID in Tabelle LeitsymptomeOfMedikament ist DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableLeitsymptomeOfMedikament.LeitsymptomIDColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
