Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dsRep"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
Partial Public Class dsRep
    Inherits Global.System.Data.DataSet
    
    Private tableFavFolder As FavFolderDataTable
    
    Private tableFavorites As FavoritesDataTable
    
    Private tableMedikamente As MedikamenteDataTable
    
    Private tableSymptome As SymptomeDataTable
    
    Private tableSymptomeOFMedikament As SymptomeOFMedikamentDataTable
    
    Private tableKoerperTeile As KoerperTeileDataTable
    
    Private tableLeitsymptomeOfMedikament As LeitsymptomeOfMedikamentDataTable
    
    Private tableLeitsymptome As LeitsymptomeDataTable
    
    Private tableFachbegriffe As FachbegriffeDataTable
    
    Private tableBedeutungen As BedeutungenDataTable
    
    Private relationFK_FavFolder_FavFolder As Global.System.Data.DataRelation
    
    Private relationKoerperTeileSymptome As Global.System.Data.DataRelation
    
    Private relationFavoritesMedikamente As Global.System.Data.DataRelation
    
    Private relationFavoritesFavFolder As Global.System.Data.DataRelation
    
    Private relationMedikamenteLeitsymptomeOfMedikament As Global.System.Data.DataRelation
    
    Private relationLeitsymptomeLeitsymptomeOfMedikament As Global.System.Data.DataRelation
    
    Private relationMedikamenteSymptomeOFMedikament As Global.System.Data.DataRelation
    
    Private relationSymptomeSymptomeOFMedikament As Global.System.Data.DataRelation
    
    Private relationBedeutungenFachbegriffe As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("FavFolder")) Is Nothing) Then
                MyBase.Tables.Add(New FavFolderDataTable(ds.Tables("FavFolder")))
            End If
            If (Not (ds.Tables("Favorites")) Is Nothing) Then
                MyBase.Tables.Add(New FavoritesDataTable(ds.Tables("Favorites")))
            End If
            If (Not (ds.Tables("Medikamente")) Is Nothing) Then
                MyBase.Tables.Add(New MedikamenteDataTable(ds.Tables("Medikamente")))
            End If
            If (Not (ds.Tables("Symptome")) Is Nothing) Then
                MyBase.Tables.Add(New SymptomeDataTable(ds.Tables("Symptome")))
            End If
            If (Not (ds.Tables("SymptomeOFMedikament")) Is Nothing) Then
                MyBase.Tables.Add(New SymptomeOFMedikamentDataTable(ds.Tables("SymptomeOFMedikament")))
            End If
            If (Not (ds.Tables("KoerperTeile")) Is Nothing) Then
                MyBase.Tables.Add(New KoerperTeileDataTable(ds.Tables("KoerperTeile")))
            End If
            If (Not (ds.Tables("LeitsymptomeOfMedikament")) Is Nothing) Then
                MyBase.Tables.Add(New LeitsymptomeOfMedikamentDataTable(ds.Tables("LeitsymptomeOfMedikament")))
            End If
            If (Not (ds.Tables("Leitsymptome")) Is Nothing) Then
                MyBase.Tables.Add(New LeitsymptomeDataTable(ds.Tables("Leitsymptome")))
            End If
            If (Not (ds.Tables("Fachbegriffe")) Is Nothing) Then
                MyBase.Tables.Add(New FachbegriffeDataTable(ds.Tables("Fachbegriffe")))
            End If
            If (Not (ds.Tables("Bedeutungen")) Is Nothing) Then
                MyBase.Tables.Add(New BedeutungenDataTable(ds.Tables("Bedeutungen")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property FavFolder() As FavFolderDataTable
        Get
            Return Me.tableFavFolder
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Favorites() As FavoritesDataTable
        Get
            Return Me.tableFavorites
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Medikamente() As MedikamenteDataTable
        Get
            Return Me.tableMedikamente
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Symptome() As SymptomeDataTable
        Get
            Return Me.tableSymptome
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property SymptomeOFMedikament() As SymptomeOFMedikamentDataTable
        Get
            Return Me.tableSymptomeOFMedikament
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property KoerperTeile() As KoerperTeileDataTable
        Get
            Return Me.tableKoerperTeile
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property LeitsymptomeOfMedikament() As LeitsymptomeOfMedikamentDataTable
        Get
            Return Me.tableLeitsymptomeOfMedikament
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Leitsymptome() As LeitsymptomeDataTable
        Get
            Return Me.tableLeitsymptome
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Fachbegriffe() As FachbegriffeDataTable
        Get
            Return Me.tableFachbegriffe
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Bedeutungen() As BedeutungenDataTable
        Get
            Return Me.tableBedeutungen
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As dsRep = CType(MyBase.Clone,dsRep)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("FavFolder")) Is Nothing) Then
                MyBase.Tables.Add(New FavFolderDataTable(ds.Tables("FavFolder")))
            End If
            If (Not (ds.Tables("Favorites")) Is Nothing) Then
                MyBase.Tables.Add(New FavoritesDataTable(ds.Tables("Favorites")))
            End If
            If (Not (ds.Tables("Medikamente")) Is Nothing) Then
                MyBase.Tables.Add(New MedikamenteDataTable(ds.Tables("Medikamente")))
            End If
            If (Not (ds.Tables("Symptome")) Is Nothing) Then
                MyBase.Tables.Add(New SymptomeDataTable(ds.Tables("Symptome")))
            End If
            If (Not (ds.Tables("SymptomeOFMedikament")) Is Nothing) Then
                MyBase.Tables.Add(New SymptomeOFMedikamentDataTable(ds.Tables("SymptomeOFMedikament")))
            End If
            If (Not (ds.Tables("KoerperTeile")) Is Nothing) Then
                MyBase.Tables.Add(New KoerperTeileDataTable(ds.Tables("KoerperTeile")))
            End If
            If (Not (ds.Tables("LeitsymptomeOfMedikament")) Is Nothing) Then
                MyBase.Tables.Add(New LeitsymptomeOfMedikamentDataTable(ds.Tables("LeitsymptomeOfMedikament")))
            End If
            If (Not (ds.Tables("Leitsymptome")) Is Nothing) Then
                MyBase.Tables.Add(New LeitsymptomeDataTable(ds.Tables("Leitsymptome")))
            End If
            If (Not (ds.Tables("Fachbegriffe")) Is Nothing) Then
                MyBase.Tables.Add(New FachbegriffeDataTable(ds.Tables("Fachbegriffe")))
            End If
            If (Not (ds.Tables("Bedeutungen")) Is Nothing) Then
                MyBase.Tables.Add(New BedeutungenDataTable(ds.Tables("Bedeutungen")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableFavFolder = CType(MyBase.Tables("FavFolder"),FavFolderDataTable)
        If (initTable = true) Then
            If (Not (Me.tableFavFolder) Is Nothing) Then
                Me.tableFavFolder.InitVars
            End If
        End If
        Me.tableFavorites = CType(MyBase.Tables("Favorites"),FavoritesDataTable)
        If (initTable = true) Then
            If (Not (Me.tableFavorites) Is Nothing) Then
                Me.tableFavorites.InitVars
            End If
        End If
        Me.tableMedikamente = CType(MyBase.Tables("Medikamente"),MedikamenteDataTable)
        If (initTable = true) Then
            If (Not (Me.tableMedikamente) Is Nothing) Then
                Me.tableMedikamente.InitVars
            End If
        End If
        Me.tableSymptome = CType(MyBase.Tables("Symptome"),SymptomeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSymptome) Is Nothing) Then
                Me.tableSymptome.InitVars
            End If
        End If
        Me.tableSymptomeOFMedikament = CType(MyBase.Tables("SymptomeOFMedikament"),SymptomeOFMedikamentDataTable)
        If (initTable = true) Then
            If (Not (Me.tableSymptomeOFMedikament) Is Nothing) Then
                Me.tableSymptomeOFMedikament.InitVars
            End If
        End If
        Me.tableKoerperTeile = CType(MyBase.Tables("KoerperTeile"),KoerperTeileDataTable)
        If (initTable = true) Then
            If (Not (Me.tableKoerperTeile) Is Nothing) Then
                Me.tableKoerperTeile.InitVars
            End If
        End If
        Me.tableLeitsymptomeOfMedikament = CType(MyBase.Tables("LeitsymptomeOfMedikament"),LeitsymptomeOfMedikamentDataTable)
        If (initTable = true) Then
            If (Not (Me.tableLeitsymptomeOfMedikament) Is Nothing) Then
                Me.tableLeitsymptomeOfMedikament.InitVars
            End If
        End If
        Me.tableLeitsymptome = CType(MyBase.Tables("Leitsymptome"),LeitsymptomeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableLeitsymptome) Is Nothing) Then
                Me.tableLeitsymptome.InitVars
            End If
        End If
        Me.tableFachbegriffe = CType(MyBase.Tables("Fachbegriffe"),FachbegriffeDataTable)
        If (initTable = true) Then
            If (Not (Me.tableFachbegriffe) Is Nothing) Then
                Me.tableFachbegriffe.InitVars
            End If
        End If
        Me.tableBedeutungen = CType(MyBase.Tables("Bedeutungen"),BedeutungenDataTable)
        If (initTable = true) Then
            If (Not (Me.tableBedeutungen) Is Nothing) Then
                Me.tableBedeutungen.InitVars
            End If
        End If
        Me.relationFK_FavFolder_FavFolder = Me.Relations("FK_FavFolder_FavFolder")
        Me.relationKoerperTeileSymptome = Me.Relations("KoerperTeileSymptome")
        Me.relationFavoritesMedikamente = Me.Relations("FavoritesMedikamente")
        Me.relationFavoritesFavFolder = Me.Relations("FavoritesFavFolder")
        Me.relationMedikamenteLeitsymptomeOfMedikament = Me.Relations("MedikamenteLeitsymptomeOfMedikament")
        Me.relationLeitsymptomeLeitsymptomeOfMedikament = Me.Relations("LeitsymptomeLeitsymptomeOfMedikament")
        Me.relationMedikamenteSymptomeOFMedikament = Me.Relations("MedikamenteSymptomeOFMedikament")
        Me.relationSymptomeSymptomeOFMedikament = Me.Relations("SymptomeSymptomeOFMedikament")
        Me.relationBedeutungenFachbegriffe = Me.Relations("BedeutungenFachbegriffe")
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "dsRep"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/dsRep.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableFavFolder = New FavFolderDataTable()
        MyBase.Tables.Add(Me.tableFavFolder)
        Me.tableFavorites = New FavoritesDataTable()
        MyBase.Tables.Add(Me.tableFavorites)
        Me.tableMedikamente = New MedikamenteDataTable()
        MyBase.Tables.Add(Me.tableMedikamente)
        Me.tableSymptome = New SymptomeDataTable()
        MyBase.Tables.Add(Me.tableSymptome)
        Me.tableSymptomeOFMedikament = New SymptomeOFMedikamentDataTable()
        MyBase.Tables.Add(Me.tableSymptomeOFMedikament)
        Me.tableKoerperTeile = New KoerperTeileDataTable()
        MyBase.Tables.Add(Me.tableKoerperTeile)
        Me.tableLeitsymptomeOfMedikament = New LeitsymptomeOfMedikamentDataTable()
        MyBase.Tables.Add(Me.tableLeitsymptomeOfMedikament)
        Me.tableLeitsymptome = New LeitsymptomeDataTable()
        MyBase.Tables.Add(Me.tableLeitsymptome)
        Me.tableFachbegriffe = New FachbegriffeDataTable()
        MyBase.Tables.Add(Me.tableFachbegriffe)
        Me.tableBedeutungen = New BedeutungenDataTable()
        MyBase.Tables.Add(Me.tableBedeutungen)
        Dim fkc As Global.System.Data.ForeignKeyConstraint
        fkc = New Global.System.Data.ForeignKeyConstraint("FK_FavFolder_FavFolder", New Global.System.Data.DataColumn() {Me.tableFavFolder.IDColumn}, New Global.System.Data.DataColumn() {Me.tableFavFolder.ParentIDColumn})
        Me.tableFavFolder.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.SetNull
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FavoritesMedikamente", New Global.System.Data.DataColumn() {Me.tableMedikamente.IDColumn}, New Global.System.Data.DataColumn() {Me.tableFavorites.MedIDColumn})
        Me.tableFavorites.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("FavoritesFavFolder", New Global.System.Data.DataColumn() {Me.tableFavFolder.IDColumn}, New Global.System.Data.DataColumn() {Me.tableFavorites.FolderIDColumn})
        Me.tableFavorites.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.SetNull
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("KoerperTeileSymptome", New Global.System.Data.DataColumn() {Me.tableKoerperTeile.IDColumn}, New Global.System.Data.DataColumn() {Me.tableSymptome.KoerperTeilIDColumn})
        Me.tableSymptome.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.SetNull
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("MedikamenteSymptomeOFMedikament", New Global.System.Data.DataColumn() {Me.tableMedikamente.IDColumn}, New Global.System.Data.DataColumn() {Me.tableSymptomeOFMedikament.MedikamentIDColumn})
        Me.tableSymptomeOFMedikament.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("SymptomeSymptomeOFMedikament", New Global.System.Data.DataColumn() {Me.tableSymptome.IDColumn}, New Global.System.Data.DataColumn() {Me.tableSymptomeOFMedikament.SymptomIDColumn})
        Me.tableSymptomeOFMedikament.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("MedikamenteLeitsymptomeOfMedikament", New Global.System.Data.DataColumn() {Me.tableMedikamente.IDColumn}, New Global.System.Data.DataColumn() {Me.tableLeitsymptomeOfMedikament.MedikamentIDColumn})
        Me.tableLeitsymptomeOfMedikament.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("LeitsymptomeLeitsymptomeOfMedikament", New Global.System.Data.DataColumn() {Me.tableLeitsymptome.IDColumn}, New Global.System.Data.DataColumn() {Me.tableLeitsymptomeOfMedikament.LeitsymptomIDColumn})
        Me.tableLeitsymptomeOfMedikament.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        Me.relationFK_FavFolder_FavFolder = New Global.System.Data.DataRelation("FK_FavFolder_FavFolder", New Global.System.Data.DataColumn() {Me.tableFavFolder.IDColumn}, New Global.System.Data.DataColumn() {Me.tableFavFolder.ParentIDColumn}, False)
        Me.relationFK_FavFolder_FavFolder.Nested = true
        Me.Relations.Add(Me.relationFK_FavFolder_FavFolder)
        Me.relationKoerperTeileSymptome = New Global.System.Data.DataRelation("KoerperTeileSymptome", New Global.System.Data.DataColumn() {Me.tableKoerperTeile.IDColumn}, New Global.System.Data.DataColumn() {Me.tableSymptome.KoerperTeilIDColumn}, False)
        Me.relationKoerperTeileSymptome.Nested = true
        Me.Relations.Add(Me.relationKoerperTeileSymptome)
        Me.relationFavoritesMedikamente = New Global.System.Data.DataRelation("FavoritesMedikamente", New Global.System.Data.DataColumn() {Me.tableMedikamente.IDColumn}, New Global.System.Data.DataColumn() {Me.tableFavorites.MedIDColumn}, False)
        Me.relationFavoritesMedikamente.Nested = true
        Me.Relations.Add(Me.relationFavoritesMedikamente)
        Me.relationFavoritesFavFolder = New Global.System.Data.DataRelation("FavoritesFavFolder", New Global.System.Data.DataColumn() {Me.tableFavFolder.IDColumn}, New Global.System.Data.DataColumn() {Me.tableFavorites.FolderIDColumn}, False)
        Me.Relations.Add(Me.relationFavoritesFavFolder)
        Me.relationMedikamenteLeitsymptomeOfMedikament = New Global.System.Data.DataRelation("MedikamenteLeitsymptomeOfMedikament", New Global.System.Data.DataColumn() {Me.tableMedikamente.IDColumn}, New Global.System.Data.DataColumn() {Me.tableLeitsymptomeOfMedikament.MedikamentIDColumn}, False)
        Me.relationMedikamenteLeitsymptomeOfMedikament.Nested = true
        Me.Relations.Add(Me.relationMedikamenteLeitsymptomeOfMedikament)
        Me.relationLeitsymptomeLeitsymptomeOfMedikament = New Global.System.Data.DataRelation("LeitsymptomeLeitsymptomeOfMedikament", New Global.System.Data.DataColumn() {Me.tableLeitsymptome.IDColumn}, New Global.System.Data.DataColumn() {Me.tableLeitsymptomeOfMedikament.LeitsymptomIDColumn}, False)
        Me.Relations.Add(Me.relationLeitsymptomeLeitsymptomeOfMedikament)
        Me.relationMedikamenteSymptomeOFMedikament = New Global.System.Data.DataRelation("MedikamenteSymptomeOFMedikament", New Global.System.Data.DataColumn() {Me.tableMedikamente.IDColumn}, New Global.System.Data.DataColumn() {Me.tableSymptomeOFMedikament.MedikamentIDColumn}, False)
        Me.relationMedikamenteSymptomeOFMedikament.Nested = true
        Me.Relations.Add(Me.relationMedikamenteSymptomeOFMedikament)
        Me.relationSymptomeSymptomeOFMedikament = New Global.System.Data.DataRelation("SymptomeSymptomeOFMedikament", New Global.System.Data.DataColumn() {Me.tableSymptome.IDColumn}, New Global.System.Data.DataColumn() {Me.tableSymptomeOFMedikament.SymptomIDColumn}, False)
        Me.Relations.Add(Me.relationSymptomeSymptomeOFMedikament)
        Me.relationBedeutungenFachbegriffe = New Global.System.Data.DataRelation("BedeutungenFachbegriffe", New Global.System.Data.DataColumn() {Me.tableFachbegriffe.IDColumn}, New Global.System.Data.DataColumn() {Me.tableBedeutungen.FachBegriffsIDColumn}, False)
        Me.Relations.Add(Me.relationBedeutungenFachbegriffe)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeFavFolder() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeFavorites() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeMedikamente() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeSymptome() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeSymptomeOFMedikament() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeKoerperTeile() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeLeitsymptomeOfMedikament() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeLeitsymptome() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeFachbegriffe() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeBedeutungen() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
End Class
