' Maps the dbo.I_ClassificacaoInventario table of the "Inventario" data provider to SubSonic
' active-record objects and to a typed list of them. The record class builds its column schema
' once, on first use, and registers it with the provider. Every property then reads or writes a
' column value keyed by a name from the Columns structure. The shared Insert and Update helpers
' fill a fresh record from their arguments and save it under the current identity name. The
' collection adds an in-memory Filter that drops loaded items failing the list's Equals
' conditions.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Web
Namespace DAL
	''' <summary>
	''' Strongly-typed collection for the I_ClassificacaoInventario class.
	''' </summary>
    <Serializable()> _
	Public Class I_ClassificacaoInventarioCollection
        Inherits ActiveList(Of I_ClassificacaoInventario, I_ClassificacaoInventarioCollection)
		Public Sub New()
		End Sub
	
        ''' <summary>
        ''' Applies the list's stored where conditions to the items already in memory and returns
        ''' this same instance, changed in place, rather than a new list. When there are several
        ''' conditions, an item is kept only if it passes all of them.
        ''' </summary>
        Public Overloads Function Filter() As I_ClassificacaoInventarioCollection
            ' Walks from the last index down to 0 so that removing the current item shifts only
            ' items that have already been visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As I_ClassificacaoInventario = Me(i)
                For Each w As Where In Me.wheres
                    Dim shouldRemove As Boolean = False
                    Dim compareTo As Object = Nothing
                    Dim colValue As Object = Nothing
                    compareTo = w.ParameterValue
                    ' w.ColumnName must name a public property of I_ClassificacaoInventario.
                    ' GetProperty matches it case-sensitively, so it needs the exact spelling,
                    ' such as "Classe".
                    Dim prop As PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)
                    If prop.CanRead Then
                        ' The value comes through the property getter, so a null number or date
                        ' column yields 0 or the placeholder date rather than Nothing. compareTo
                        ' must also have the same runtime type: Object.Equals on a boxed Double
                        ' 5.0 and a boxed Integer 5 is False, so that item would be removed.
                        colValue = prop.GetValue(item, Nothing)
                        ' Only Equals comparisons can remove an item. Any other comparison leaves
                        ' shouldRemove False and the item is kept.
                        Select Case w.Comparison
                            Case Comparison.Equals
                                ' For example, with Classe = "A", an item whose Classe is "B" is removed.
                                If Not Object.Equals(colValue, compareTo) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        Me.Remove(item)
                        ' Once the item is removed, its remaining conditions are skipped so it is
                        ' not removed a second time.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
	''' <summary>
	''' This is an ActiveRecord class which wraps the I_ClassificacaoInventario table.
	''' </summary>
    <Serializable()> _
	Public Class I_ClassificacaoInventario
        Inherits ActiveRecord(Of I_ClassificacaoInventario)
		#Region ".ctors and Default Settings"
		
		''' <summary>
		''' SetSQLProps runs first so the shared schema exists before defaults are applied or any
		''' column is touched. MarkNew flags the object as new so that saving it inserts a row.
		''' </summary>
		Public Sub New()
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
		End Sub
		
		''' <summary>
		''' With useDatabaseDefaults True, ForceDefaults is called and SetDefaults is skipped. With
		''' False, neither is called, so the columns start unset.
		''' </summary>
		Public Sub New(useDatabaseDefaults As Boolean)
			SetSQLProps()
			If  useDatabaseDefaults Then
				ForceDefaults()
			End If
			MarkNew()
		End Sub
        
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
        
		''' <summary>
		''' Loads an existing row by its primary key value. MarkNew is not called here, so the
		''' new/old state is left to LoadByKey.
		''' </summary>
		Public Sub New(keyID As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads a row whose named column equals columnValue. columnName should be one of the
		''' Columns names, for example Columns.Classe.
		''' </summary>
		Public Sub New(columnName As String, columnValue As Object)
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared entry point for building the schema. After the first build it does no work,
		''' because GetTableSchema returns at once when IsSchemaInitialized is True.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
        #End Region

        #Region "Schema and Query Accessor"
        ''' <summary>
        ''' Builds the schema lazily on first access, so CreateQuery and the typed column properties
        ''' work even before any instance has been constructed.
        ''' </summary>
        Public Shared ReadOnly Property Schema() As TableSchema.Table
            Get
                If BaseSchema Is Nothing Then
                    SetSQLProps()
                End If
                Return BaseSchema
            End Get
        End Property
		
		''' <summary>
		''' Adds the columns in a fixed order, from Pk_ClassificacaoInventario at position 0 to
		''' ModifiedBy at position 11. The typed column properties read columns by these positions,
		''' so adding or reordering columns here means updating them too.
		''' </summary>
		Private Shared Sub GetTableSchema()
            If (Not IsSchemaInitialized) Then
                'Schema declaration
                Dim schema As TableSchema.Table = New TableSchema.Table("I_ClassificacaoInventario", TableType.Table, DataService.GetInstance("Inventario"))
                schema.Columns = New TableSchema.TableColumnCollection()
                schema.SchemaName = "dbo"
                'columns
                
                Dim colvarPk_ClassificacaoInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarPk_ClassificacaoInventario.ColumnName = "Pk_ClassificacaoInventario"
                colvarPk_ClassificacaoInventario.DataType = DbType.Int32
                ' MaxLength 0 is used for the fixed-size types (Int32, Double and DateTime), where
                ' no length limit applies.
                colvarPk_ClassificacaoInventario.MaxLength = 0
                ' The key is AutoIncrement, so the database generates it on insert; Insert never
                ' sets Pk_ClassificacaoInventario.
                colvarPk_ClassificacaoInventario.AutoIncrement = True
                colvarPk_ClassificacaoInventario.IsNullable = False
                colvarPk_ClassificacaoInventario.IsPrimaryKey = True
                colvarPk_ClassificacaoInventario.IsForeignKey = False
                colvarPk_ClassificacaoInventario.IsReadOnly = False
                schema.Columns.Add(colvarPk_ClassificacaoInventario)
                
                Dim colvarClasse As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarClasse.ColumnName = "Classe"
                ' AnsiString maps to a non-Unicode text column. Designacao, CreatedBy and
                ' ModifiedBy use String, the Unicode type, so only those three columns keep
                ' characters outside the database code page.
                colvarClasse.DataType = DbType.AnsiString
                colvarClasse.MaxLength = 50
                colvarClasse.AutoIncrement = False
                ' Every column except the key is nullable, which matches the HasValue companions
                ' on the number and date properties.
                colvarClasse.IsNullable = True
                colvarClasse.IsPrimaryKey = False
                colvarClasse.IsForeignKey = False
                colvarClasse.IsReadOnly = False
                schema.Columns.Add(colvarClasse)
                
                Dim colvarTipo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarTipo.ColumnName = "Tipo"
                colvarTipo.DataType = DbType.AnsiString
                colvarTipo.MaxLength = 50
                colvarTipo.AutoIncrement = False
                colvarTipo.IsNullable = True
                colvarTipo.IsPrimaryKey = False
                colvarTipo.IsForeignKey = False
                colvarTipo.IsReadOnly = False
                schema.Columns.Add(colvarTipo)
                
                Dim colvarBem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarBem.ColumnName = "Bem"
                colvarBem.DataType = DbType.AnsiString
                colvarBem.MaxLength = 50
                colvarBem.AutoIncrement = False
                colvarBem.IsNullable = True
                colvarBem.IsPrimaryKey = False
                colvarBem.IsForeignKey = False
                colvarBem.IsReadOnly = False
                schema.Columns.Add(colvarBem)
                
                Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarDesignacao.ColumnName = "Designacao"
                colvarDesignacao.DataType = DbType.String
                colvarDesignacao.MaxLength = 250
                colvarDesignacao.AutoIncrement = False
                colvarDesignacao.IsNullable = True
                colvarDesignacao.IsPrimaryKey = False
                colvarDesignacao.IsForeignKey = False
                colvarDesignacao.IsReadOnly = False
                schema.Columns.Add(colvarDesignacao)
                
                Dim colvarTaxaAmortizacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarTaxaAmortizacao.ColumnName = "TaxaAmortizacao"
                colvarTaxaAmortizacao.DataType = DbType.Double
                colvarTaxaAmortizacao.MaxLength = 0
                colvarTaxaAmortizacao.AutoIncrement = False
                colvarTaxaAmortizacao.IsNullable = True
                colvarTaxaAmortizacao.IsPrimaryKey = False
                colvarTaxaAmortizacao.IsForeignKey = False
                colvarTaxaAmortizacao.IsReadOnly = False
                schema.Columns.Add(colvarTaxaAmortizacao)
                
                Dim colvarVidaUtil As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarVidaUtil.ColumnName = "VidaUtil"
                colvarVidaUtil.DataType = DbType.Double
                colvarVidaUtil.MaxLength = 0
                colvarVidaUtil.AutoIncrement = False
                colvarVidaUtil.IsNullable = True
                colvarVidaUtil.IsPrimaryKey = False
                colvarVidaUtil.IsForeignKey = False
                colvarVidaUtil.IsReadOnly = False
                schema.Columns.Add(colvarVidaUtil)
                
                Dim colvarClassificacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarClassificacao.ColumnName = "Classificacao"
                colvarClassificacao.DataType = DbType.AnsiString
                colvarClassificacao.MaxLength = 50
                colvarClassificacao.AutoIncrement = False
                colvarClassificacao.IsNullable = True
                colvarClassificacao.IsPrimaryKey = False
                colvarClassificacao.IsForeignKey = False
                colvarClassificacao.IsReadOnly = False
                schema.Columns.Add(colvarClassificacao)
                
                Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedOn.ColumnName = "CreatedOn"
                colvarCreatedOn.DataType = DbType.DateTime
                colvarCreatedOn.MaxLength = 0
                colvarCreatedOn.AutoIncrement = False
                colvarCreatedOn.IsNullable = True
                colvarCreatedOn.IsPrimaryKey = False
                colvarCreatedOn.IsForeignKey = False
                colvarCreatedOn.IsReadOnly = False
                schema.Columns.Add(colvarCreatedOn)
                
                Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModifiedOn.ColumnName = "ModifiedOn"
                colvarModifiedOn.DataType = DbType.DateTime
                colvarModifiedOn.MaxLength = 0
                colvarModifiedOn.AutoIncrement = False
                colvarModifiedOn.IsNullable = True
                colvarModifiedOn.IsPrimaryKey = False
                colvarModifiedOn.IsForeignKey = False
                colvarModifiedOn.IsReadOnly = False
                schema.Columns.Add(colvarModifiedOn)
                
                Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarCreatedBy.ColumnName = "CreatedBy"
                colvarCreatedBy.DataType = DbType.String
                colvarCreatedBy.MaxLength = 250
                colvarCreatedBy.AutoIncrement = False
                colvarCreatedBy.IsNullable = True
                colvarCreatedBy.IsPrimaryKey = False
                colvarCreatedBy.IsForeignKey = False
                colvarCreatedBy.IsReadOnly = False
                schema.Columns.Add(colvarCreatedBy)
                
                Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
                colvarModifiedBy.ColumnName = "ModifiedBy"
                colvarModifiedBy.DataType = DbType.String
                colvarModifiedBy.MaxLength = 250
                colvarModifiedBy.AutoIncrement = False
                colvarModifiedBy.IsNullable = True
                colvarModifiedBy.IsPrimaryKey = False
                colvarModifiedBy.IsForeignKey = False
                colvarModifiedBy.IsReadOnly = False
                schema.Columns.Add(colvarModifiedBy)
                
                ' BaseSchema is assigned before the provider registration, so Schema returns this
                ' table from now on.
                BaseSchema = schema
                'add this schema to the provider
                'so we can query it later
                DataService.Providers("Inventario").AddSchema("I_ClassificacaoInventario",schema)
            End If
        End Sub
        
        #End Region
		
		#Region "Query Accessor"
		''' <summary>
		''' Starts a SubSonic query against this table. Going through Schema ensures the table is
		''' built and registered first.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		#Region "Props"
		
		<XmlAttribute("Pk_ClassificacaoInventario")> _
        Public Property Pk_ClassificacaoInventario() As Integer
		Get
			' Reads from the record's column store by name rather than from a backing field. Every
			' property therefore depends on its Columns string equalling the schema ColumnName.
			Return GetColumnValue(Of Integer)(Columns.Pk_ClassificacaoInventario)
		End Get
		Set(value As Integer)
			SetColumnValue(Columns.Pk_ClassificacaoInventario, value)
		End Set
		End Property
		
		<XmlAttribute("Classe")> _
        Public Property Classe() As String
		Get
			Return GetColumnValue(Of String)(Columns.Classe)
		End Get
		Set(value As String)
			SetColumnValue(Columns.Classe, value)
		End Set
		End Property
		
		<XmlAttribute("Tipo")> _
        Public Property Tipo() As String
		Get
			Return GetColumnValue(Of String)(Columns.Tipo)
		End Get
		Set(value As String)
			SetColumnValue(Columns.Tipo, value)
		End Set
		End Property
		
		<XmlAttribute("Bem")> _
        Public Property Bem() As String
		Get
			Return GetColumnValue(Of String)(Columns.Bem)
		End Get
		Set(value As String)
			SetColumnValue(Columns.Bem, value)
		End Set
		End Property
		
		<XmlAttribute("Designacao")> _
        Public Property Designacao() As String
		Get
			Return GetColumnValue(Of String)(Columns.Designacao)
		End Get
		Set(value As String)
			SetColumnValue(Columns.Designacao, value)
		End Set
		End Property
		
		<XmlAttribute("TaxaAmortizacao")> _
        Public Property TaxaAmortizacao() As Double
		Get
			' A null TaxaAmortizacao reads as 0 here, the same as a stored 0. Check
			' TaxaAmortizacaoHasValue to tell the two apart.
			Return GetColumnValue(Of Nullable(Of Double))(Columns.TaxaAmortizacao).GetValueOrDefault
		End Get
		Set(value As Double)
			SetColumnValue(Columns.TaxaAmortizacao, value)
		End Set
		End Property
		
		''' <summary>
		''' Companion flag for the nullable column. It is excluded from XML, so only TaxaAmortizacao
		''' itself is serialized.
		''' </summary>
		<XmlIgnore()> _
		Public Property TaxaAmortizacaoHasValue() As Boolean
		Get
			Dim value As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TaxaAmortizacao)
			Return value.HasValue
		End Get
		Set(value As Boolean)
			' Setting False stores Nothing, making the column null. Setting True stores 0 only
			' when the column is null, and leaves an existing value such as 12.5 unchanged.
			Dim current As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.TaxaAmortizacao)
			If  Not value Then 
				SetColumnValue(Columns.TaxaAmortizacao, Nothing)
			Else if value And Not current.HasValue Then
				SetColumnValue(Columns.TaxaAmortizacao, 0)
			End If
		End Set
		End Property
		
		<XmlAttribute("VidaUtil")> _
        Public Property VidaUtil() As Double
		Get
			' As with TaxaAmortizacao, a null VidaUtil reads as 0, so use VidaUtilHasValue to
			' detect null.
			Return GetColumnValue(Of Nullable(Of Double))(Columns.VidaUtil).GetValueOrDefault
		End Get
		Set(value As Double)
			SetColumnValue(Columns.VidaUtil, value)
		End Set
		End Property
		
		<XmlIgnore()> _
		Public Property VidaUtilHasValue() As Boolean
		Get
			Dim value As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.VidaUtil)
			Return value.HasValue
		End Get
		Set(value As Boolean)
			' Same rule as TaxaAmortizacaoHasValue: False clears VidaUtil to null, and True fills
			' in 0 only if it is null.
			Dim current As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.VidaUtil)
			If  Not value Then 
				SetColumnValue(Columns.VidaUtil, Nothing)
			Else if value And Not current.HasValue Then
				SetColumnValue(Columns.VidaUtil, 0)
			End If
		End Set
		End Property
		
		<XmlAttribute("Classificacao")> _
        Public Property Classificacao() As String
		Get
			Return GetColumnValue(Of String)(Columns.Classificacao)
		End Get
		Set(value As String)
			SetColumnValue(Columns.Classificacao, value)
		End Set
		End Property
		
		<XmlAttribute("CreatedOn")> _
        Public Property CreatedOn() As DateTime
		Get
			' A null CreatedOn reads as a fixed placeholder date instead of Nothing, so callers
			' cannot see the null without CreatedOnHasValue.
			Dim value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
			If Not value.HasValue Then
				Return New DateTime(1900,1,1)
			End If
			Return value.Value
		End Get
		Set(value As DateTime)
			SetColumnValue(Columns.CreatedOn, value)
		End Set
		End Property
		
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
		Get
			Dim value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
			Return value.HasValue
		End Get
		Set(value As Boolean)
			' Setting True on a null column stores the same placeholder date that the getter
			' returns, so the visible value stays the same while HasValue becomes True.
			Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
			If  Not value Then 
				SetColumnValue(Columns.CreatedOn, Nothing)
			Else if value And Not current.HasValue Then
				SetColumnValue(Columns.CreatedOn, New DateTime(1900,1,1))
			End If
		End Set
		End Property
		
		<XmlAttribute("ModifiedOn")> _
        Public Property ModifiedOn() As DateTime
		Get
			' ModifiedOn uses the same placeholder date for null as CreatedOn.
			Dim value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
			If Not value.HasValue Then
				Return New DateTime(1900,1,1)
			End If
			Return value.Value
		End Get
		Set(value As DateTime)
			SetColumnValue(Columns.ModifiedOn, value)
		End Set
		End Property
		
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
		Get
			Dim value As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
			Return value.HasValue
		End Get
		Set(value As Boolean)
			' False clears ModifiedOn to null; True stores the placeholder date only when the
			' column is null.
			Dim current As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
			If  Not value Then 
				SetColumnValue(Columns.ModifiedOn, Nothing)
			Else if value And Not current.HasValue Then
				SetColumnValue(Columns.ModifiedOn, New DateTime(1900,1,1))
			End If
		End Set
		End Property
		
		<XmlAttribute("CreatedBy")> _
        Public Property CreatedBy() As String
		Get
			Return GetColumnValue(Of String)(Columns.CreatedBy)
		End Get
		Set(value As String)
			SetColumnValue(Columns.CreatedBy, value)
		End Set
		End Property
		
		<XmlAttribute("ModifiedBy")> _
        Public Property ModifiedBy() As String
		Get
			Return GetColumnValue(Of String)(Columns.ModifiedBy)
		End Get
		Set(value As String)
			SetColumnValue(Columns.ModifiedBy, value)
		End Set
		End Property
		
		#End Region
		#Region "Shared Methods"
		
		''' <summary>
		''' Creates and saves a new row from the arguments. The number and date parameters are not
		''' nullable, so TaxaAmortizacao, VidaUtil, CreatedOn and ModifiedOn are always stored as
		''' values, never null. To store null, set the HasValue flags on an instance and save it.
		''' </summary>
		Public Shared Sub Insert(varClasse As String, varTipo As String, varBem As String, varDesignacao As String, varTaxaAmortizacao As Double, varVidaUtil As Double, varClassificacao As String, varCreatedOn As DateTime, varModifiedOn As DateTime, varCreatedBy As String, varModifiedBy As String)
			Dim item As I_ClassificacaoInventario = new I_ClassificacaoInventario()
			item.Classe = varClasse
			item.Tipo = varTipo
			item.Bem = varBem
			item.Designacao = varDesignacao
			item.TaxaAmortizacao = varTaxaAmortizacao
			item.VidaUtil = varVidaUtil
			item.Classificacao = varClassificacao
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy
		
			' Inside a web request, the name of the request's user is passed to Save; elsewhere,
			' the name of the thread's current principal is used.
			if HttpContext.Current IsNot Nothing then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			end if
		End Sub
		
		''' <summary>
		''' Builds a record that is not loaded from the database and saves it as the existing row
		''' identified by varPk_ClassificacaoInventario. Every column is set from the arguments, so
		''' each call must pass the full current values, not only the changed ones.
		''' </summary>
		Public Shared Sub Update(varPk_ClassificacaoInventario As Integer, varClasse As String, varTipo As String, varBem As String, varDesignacao As String, varTaxaAmortizacao As Double, varVidaUtil As Double, varClassificacao As String, varCreatedOn As DateTime, varModifiedOn As DateTime, varCreatedBy As String, varModifiedBy As String)
			Dim item As I_ClassificacaoInventario = new I_ClassificacaoInventario()
			item.Pk_ClassificacaoInventario = varPk_ClassificacaoInventario
			item.Classe = varClasse
			item.Tipo = varTipo
			item.Bem = varBem
			item.Designacao = varDesignacao
			item.TaxaAmortizacao = varTaxaAmortizacao
			item.VidaUtil = varVidaUtil
			item.Classificacao = varClassificacao
			item.CreatedOn = varCreatedOn
			item.ModifiedOn = varModifiedOn
			item.CreatedBy = varCreatedBy
			item.ModifiedBy = varModifiedBy
		
			' Overrides the MarkNew done by the constructor. IsNew False makes Save update the row
			' with this key instead of inserting one.
			item.IsNew = False
			if HttpContext.Current IsNot Nothing then
				item.Save(HttpContext.Current.User.Identity.Name)
			Else
				item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
			end if
		End Sub
		
		#End Region
		
		#Region "Typed Columns"
		
		Public Shared ReadOnly Property Pk_ClassificacaoInventarioColumn() As TableSchema.TableColumn
		Get
			' Position 0 matches the first Columns.Add in GetTableSchema. Each typed column
			' property relies on that order, for example ModifiedByColumn on position 11.
			Return Schema.Columns(0)
		End Get
		End Property
		
		Public Shared ReadOnly Property ClasseColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(1)
		End Get
		End Property
		
		Public Shared ReadOnly Property TipoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(2)
		End Get
		End Property
		
		Public Shared ReadOnly Property BemColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(3)
		End Get
		End Property
		
		Public Shared ReadOnly Property DesignacaoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(4)
		End Get
		End Property
		
		Public Shared ReadOnly Property TaxaAmortizacaoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(5)
		End Get
		End Property
		
		Public Shared ReadOnly Property VidaUtilColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(6)
		End Get
		End Property
		
		Public Shared ReadOnly Property ClassificacaoColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(7)
		End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(8)
		End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(9)
		End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(10)
		End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
		Get
			Return Schema.Columns(11)
		End Get
		End Property
		
		#End Region
    
		#Region "Columns Struct"
		''' <summary>
		''' Column-name strings used as keys by the property getters and setters, and usable with
		''' the name-based constructor. Each one must equal the ColumnName given in GetTableSchema.
		''' </summary>
		Public Structure Columns
			 Dim x As Integer
			
			 Shared Pk_ClassificacaoInventario As String = "Pk_ClassificacaoInventario"
			 Shared Classe As String = "Classe"
			 Shared Tipo As String = "Tipo"
			 Shared Bem As String = "Bem"
			 Shared Designacao As String = "Designacao"
			 Shared TaxaAmortizacao As String = "TaxaAmortizacao"
			 Shared VidaUtil As String = "VidaUtil"
			 Shared Classificacao As String = "Classificacao"
			 Shared CreatedOn As String = "CreatedOn"
			 Shared ModifiedOn As String = "ModifiedOn"
			 Shared CreatedBy As String = "CreatedBy"
			 Shared ModifiedBy As String = "ModifiedBy"
		End Structure

		#End Region

    End Class
End Namespace
