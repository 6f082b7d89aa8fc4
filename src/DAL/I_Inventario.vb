' Maps one row of the dbo.I_Inventario table to an ActiveRecord object. The table is reached
' through the SubSonic data provider named Inventario. GetTableSchema builds the column schema
' once per type, stores it in BaseSchema and registers it with the provider. Constructors, Schema,
' CreateQuery and the typed column accessors all reach the schema through SetSQLProps, so it
' exists before any column is touched. Properties read and write values with GetColumnValue and
' SetColumnValue, keyed by the names in the Columns structure, and nullable number and date
' columns each get a HasValue companion. The shared Insert and Update methods fill every column
' from their arguments and save under the current user's name.
Imports System
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Namespace DAL

	''' <summary>
	''' Serializable allows binary serialization. The XmlAttribute and XmlIgnore marks on the
	''' properties decide what an XmlSerializer writes. An instance keeps one row's column values in
	''' the ActiveRecord base. The shared members all work against the single schema built for the
	''' type.
	''' </summary>
	<Serializable()> _
	Public Class I_Inventario
		Inherits ActiveRecord(Of I_Inventario)
		''' <summary>
		''' Creates an unsaved record. The schema is ensured first, then the defaults from
		''' SetDefaults are applied. MarkNew flags the object so that a later Save inserts a row
		''' instead of updating one.
		''' </summary>
		Public Sub New()
			MyBase.New()
			' Runs first in every constructor, so the shared schema is in place before any
			' base-class call that depends on the column definitions.
			SetSQLProps()
			InitSetDefaults()
			MarkNew()
   
		End Sub
		
		''' <summary>
		''' Unlike the other constructors, this one never calls InitSetDefaults. With True it asks
		''' ForceDefaults for the database defaults. With False the new record starts with no
		''' defaults applied at all.
		''' </summary>
		Public Sub New(ByVal useDatabaseDefaults As Boolean)
			MyBase.New()
			SetSQLProps()
			If useDatabaseDefaults Then
				ForceDefaults()
			End If
			' Both branches end with the object flagged as a new, unsaved record.
			MarkNew()
		End Sub
		
		''' <summary>
		''' Gives the constructors one shared call site for the base-class SetDefaults.
		''' </summary>
		Private Sub InitSetDefaults()
			SetDefaults()
		End Sub
		
		''' <summary>
		''' Loads the existing row whose primary key Pk_Inventario equals keyID. Defaults are
		''' applied before the load, so any column the load fills replaces its default.
		''' </summary>
		Public Sub New(ByVal keyID As Object)
			MyBase.New()
			SetSQLProps()
			InitSetDefaults()
			LoadByKey(keyID)
		End Sub
		
		''' <summary>
		''' Loads the row where the named column equals columnValue. columnName should be one of the
		''' strings in the Columns structure, because those match the ColumnName values registered
		''' in GetTableSchema.
		''' </summary>
		Public Sub New(ByVal columnName As String, ByVal columnValue As Object)
			MyBase.New()
			SetSQLProps()
			InitSetDefaults()
			LoadByParam(columnName,columnValue)
		End Sub
		
		''' <summary>
		''' Shared entry point for every constructor and for Schema. It only delegates to
		''' GetTableSchema, whose IsSchemaInitialized guard keeps repeated calls from rebuilding
		''' anything.
		''' </summary>
		Protected Shared Sub SetSQLProps()
			GetTableSchema()
		End Sub
		
					
		''' <summary>
		''' Lazily built shared schema. The typed column accessors and CreateQuery read it, so
		''' touching any of them builds the schema even when no instance has been constructed yet.
		''' </summary>
		Public Shared ReadOnly Property Schema() As TableSchema.Table
			Get
				' BaseSchema stays Nothing until GetTableSchema assigns it, which happens after
				' all columns are added.
				If BaseSchema Is Nothing Then
					SetSQLProps()
				End If
				Return BaseSchema				
			End Get
		End Property
		
		''' <summary>
		''' Builds the TableSchema.Table for I_Inventario once per type. The order of the
		''' Columns.Add calls fixes each column's index. The typed accessors read Schema.Columns(0)
		''' through Schema.Columns(36) by those indexes. Adding, removing or reordering a column
		''' here therefore means renumbering those accessors too.
		''' </summary>
		Private Shared Sub GetTableSchema()
			' Guards the build and the provider registration so both happen only once; later calls
			' leave the existing BaseSchema untouched.
			If Not IsSchemaInitialized Then
				'Schema declaration
				Dim schema As TableSchema.Table = New TableSchema.Table("I_Inventario", TableType.Table, DataService.GetInstance("Inventario"))
				schema.Columns = New TableSchema.TableColumnCollection()
				schema.SchemaName = "dbo"
				'columns
				
				Dim colvarPkInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 0, the identity key. AutoIncrement together with IsPrimaryKey means the
				' database supplies the value on insert. That is why Insert never sets
				' Pk_Inventario while Update must.
				colvarPkInventario.ColumnName = "Pk_Inventario"
				colvarPkInventario.DataType = DbType.Int32
				colvarPkInventario.MaxLength = 0
				colvarPkInventario.AutoIncrement = true
				colvarPkInventario.IsNullable = false
				colvarPkInventario.IsPrimaryKey = true
				colvarPkInventario.IsForeignKey = false
				colvarPkInventario.IsReadOnly = false
				schema.Columns.Add(colvarPkInventario)
				
				Dim colvarNumInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 1. Every column after the key is declared nullable. The Integer, Double
				' and DateTime ones among them each get a HasValue companion property further
				' down.
				colvarNumInventario.ColumnName = "NumInventario"
				colvarNumInventario.DataType = DbType.Int32
				colvarNumInventario.MaxLength = 0
				colvarNumInventario.AutoIncrement = false
				colvarNumInventario.IsNullable = true
				colvarNumInventario.IsPrimaryKey = false
				colvarNumInventario.IsForeignKey = false
				colvarNumInventario.IsReadOnly = false
				schema.Columns.Add(colvarNumInventario)
				
				Dim colvarFkFornecedor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 2. Despite the Fk prefix, this column has IsForeignKey set to False, as
				' does every column in this schema, so the schema records no relation to another
				' table.
				colvarFkFornecedor.ColumnName = "Fk_Fornecedor"
				colvarFkFornecedor.DataType = DbType.Int32
				colvarFkFornecedor.MaxLength = 0
				colvarFkFornecedor.AutoIncrement = false
				colvarFkFornecedor.IsNullable = true
				colvarFkFornecedor.IsPrimaryKey = false
				colvarFkFornecedor.IsForeignKey = false
				colvarFkFornecedor.IsReadOnly = false
				schema.Columns.Add(colvarFkFornecedor)
				
				Dim colvarDesignacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 3, an AnsiString (non-Unicode) column of up to 1000 characters. The
				' Designacao setter passes strings through unchanged, so the length limit lives
				' only in the schema and the database.
				colvarDesignacao.ColumnName = "Designacao"
				colvarDesignacao.DataType = DbType.AnsiString
				colvarDesignacao.MaxLength = 1000
				colvarDesignacao.AutoIncrement = false
				colvarDesignacao.IsNullable = true
				colvarDesignacao.IsPrimaryKey = false
				colvarDesignacao.IsForeignKey = false
				colvarDesignacao.IsReadOnly = false
				schema.Columns.Add(colvarDesignacao)
				
				Dim colvarFkClassificacaoInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 4, a nullable Int32 read back by Fk_ClassificacaoInventarioColumn.
				colvarFkClassificacaoInventario.ColumnName = "Fk_ClassificacaoInventario"
				colvarFkClassificacaoInventario.DataType = DbType.Int32
				colvarFkClassificacaoInventario.MaxLength = 0
				colvarFkClassificacaoInventario.AutoIncrement = false
				colvarFkClassificacaoInventario.IsNullable = true
				colvarFkClassificacaoInventario.IsPrimaryKey = false
				colvarFkClassificacaoInventario.IsForeignKey = false
				colvarFkClassificacaoInventario.IsReadOnly = false
				schema.Columns.Add(colvarFkClassificacaoInventario)
				
				Dim colvarFkLocal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 5, a nullable Int32 read back by Fk_LocalColumn.
				colvarFkLocal.ColumnName = "Fk_Local"
				colvarFkLocal.DataType = DbType.Int32
				colvarFkLocal.MaxLength = 0
				colvarFkLocal.AutoIncrement = false
				colvarFkLocal.IsNullable = true
				colvarFkLocal.IsPrimaryKey = false
				colvarFkLocal.IsForeignKey = false
				colvarFkLocal.IsReadOnly = false
				schema.Columns.Add(colvarFkLocal)
				
				Dim colvarData As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 6, a DateTime. When NULL, it reads back through the Data property as 1
				' January 1900, not as DateTime.MinValue.
				colvarData.ColumnName = "Data"
				colvarData.DataType = DbType.DateTime
				colvarData.MaxLength = 0
				colvarData.AutoIncrement = false
				colvarData.IsNullable = true
				colvarData.IsPrimaryKey = false
				colvarData.IsForeignKey = false
				colvarData.IsReadOnly = false
				schema.Columns.Add(colvarData)
				
				Dim colvarNumRequisicaoOficial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 7, an AnsiString of at most 50 characters.
				colvarNumRequisicaoOficial.ColumnName = "NumRequisicaoOficial"
				colvarNumRequisicaoOficial.DataType = DbType.AnsiString
				colvarNumRequisicaoOficial.MaxLength = 50
				colvarNumRequisicaoOficial.AutoIncrement = false
				colvarNumRequisicaoOficial.IsNullable = true
				colvarNumRequisicaoOficial.IsPrimaryKey = false
				colvarNumRequisicaoOficial.IsForeignKey = false
				colvarNumRequisicaoOficial.IsReadOnly = false
				schema.Columns.Add(colvarNumRequisicaoOficial)
				
				Dim colvarFkActividade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 8, a nullable Int32 read back by Fk_ActividadeColumn.
				colvarFkActividade.ColumnName = "Fk_Actividade"
				colvarFkActividade.DataType = DbType.Int32
				colvarFkActividade.MaxLength = 0
				colvarFkActividade.AutoIncrement = false
				colvarFkActividade.IsNullable = true
				colvarFkActividade.IsPrimaryKey = false
				colvarFkActividade.IsForeignKey = false
				colvarFkActividade.IsReadOnly = false
				schema.Columns.Add(colvarFkActividade)
				
				Dim colvarClassificacaoEconomica As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Indexes 9 to 11 are three AnsiString classification columns of up to 250
				' characters each.
				colvarClassificacaoEconomica.ColumnName = "ClassificacaoEconomica"
				colvarClassificacaoEconomica.DataType = DbType.AnsiString
				colvarClassificacaoEconomica.MaxLength = 250
				colvarClassificacaoEconomica.AutoIncrement = false
				colvarClassificacaoEconomica.IsNullable = true
				colvarClassificacaoEconomica.IsPrimaryKey = false
				colvarClassificacaoEconomica.IsForeignKey = false
				colvarClassificacaoEconomica.IsReadOnly = false
				schema.Columns.Add(colvarClassificacaoEconomica)
				
				Dim colvarClassificacaoPatrimonial As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarClassificacaoPatrimonial.ColumnName = "ClassificacaoPatrimonial"
				colvarClassificacaoPatrimonial.DataType = DbType.AnsiString
				colvarClassificacaoPatrimonial.MaxLength = 250
				colvarClassificacaoPatrimonial.AutoIncrement = false
				colvarClassificacaoPatrimonial.IsNullable = true
				colvarClassificacaoPatrimonial.IsPrimaryKey = false
				colvarClassificacaoPatrimonial.IsForeignKey = false
				colvarClassificacaoPatrimonial.IsReadOnly = false
				schema.Columns.Add(colvarClassificacaoPatrimonial)
				
				Dim colvarClassificacaoFuncional As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarClassificacaoFuncional.ColumnName = "ClassificacaoFuncional"
				colvarClassificacaoFuncional.DataType = DbType.AnsiString
				colvarClassificacaoFuncional.MaxLength = 250
				colvarClassificacaoFuncional.AutoIncrement = false
				colvarClassificacaoFuncional.IsNullable = true
				colvarClassificacaoFuncional.IsPrimaryKey = false
				colvarClassificacaoFuncional.IsForeignKey = false
				colvarClassificacaoFuncional.IsReadOnly = false
				schema.Columns.Add(colvarClassificacaoFuncional)
				
				Dim colvarRefMarca As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Indexes 12 to 14 are free-text AnsiString columns of up to 250 characters each.
				colvarRefMarca.ColumnName = "RefMarca"
				colvarRefMarca.DataType = DbType.AnsiString
				colvarRefMarca.MaxLength = 250
				colvarRefMarca.AutoIncrement = false
				colvarRefMarca.IsNullable = true
				colvarRefMarca.IsPrimaryKey = false
				colvarRefMarca.IsForeignKey = false
				colvarRefMarca.IsReadOnly = false
				schema.Columns.Add(colvarRefMarca)
				
				Dim colvarModelo As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModelo.ColumnName = "Modelo"
				colvarModelo.DataType = DbType.AnsiString
				colvarModelo.MaxLength = 250
				colvarModelo.AutoIncrement = false
				colvarModelo.IsNullable = true
				colvarModelo.IsPrimaryKey = false
				colvarModelo.IsForeignKey = false
				colvarModelo.IsReadOnly = false
				schema.Columns.Add(colvarModelo)
				
				Dim colvarCor As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCor.ColumnName = "Cor"
				colvarCor.DataType = DbType.AnsiString
				colvarCor.MaxLength = 250
				colvarCor.AutoIncrement = false
				colvarCor.IsNullable = true
				colvarCor.IsPrimaryKey = false
				colvarCor.IsForeignKey = false
				colvarCor.IsReadOnly = false
				schema.Columns.Add(colvarCor)
				
				Dim colvarComprimento As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Indexes 15 to 17 are Double dimensions. MaxLength is 0 for every numeric and
				' date column in this schema; only the text columns carry a length.
				colvarComprimento.ColumnName = "Comprimento"
				colvarComprimento.DataType = DbType.Double
				colvarComprimento.MaxLength = 0
				colvarComprimento.AutoIncrement = false
				colvarComprimento.IsNullable = true
				colvarComprimento.IsPrimaryKey = false
				colvarComprimento.IsForeignKey = false
				colvarComprimento.IsReadOnly = false
				schema.Columns.Add(colvarComprimento)
				
				Dim colvarLargura As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarLargura.ColumnName = "Largura"
				colvarLargura.DataType = DbType.Double
				colvarLargura.MaxLength = 0
				colvarLargura.AutoIncrement = false
				colvarLargura.IsNullable = true
				colvarLargura.IsPrimaryKey = false
				colvarLargura.IsForeignKey = false
				colvarLargura.IsReadOnly = false
				schema.Columns.Add(colvarLargura)
				
				Dim colvarAltura As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarAltura.ColumnName = "Altura"
				colvarAltura.DataType = DbType.Double
				colvarAltura.MaxLength = 0
				colvarAltura.AutoIncrement = false
				colvarAltura.IsNullable = true
				colvarAltura.IsPrimaryKey = false
				colvarAltura.IsForeignKey = false
				colvarAltura.IsReadOnly = false
				schema.Columns.Add(colvarAltura)
				
				Dim colvarObservacao As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 18, an AnsiString of up to 1000 characters, the same limit as Designacao.
				colvarObservacao.ColumnName = "Observacao"
				colvarObservacao.DataType = DbType.AnsiString
				colvarObservacao.MaxLength = 1000
				colvarObservacao.AutoIncrement = false
				colvarObservacao.IsNullable = true
				colvarObservacao.IsPrimaryKey = false
				colvarObservacao.IsForeignKey = false
				colvarObservacao.IsReadOnly = false
				schema.Columns.Add(colvarObservacao)
				
				Dim colvarCreatedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Indexes 19 to 22 are the audit columns. Here they are ordinary nullable columns,
				' and Insert and Update write them from their arguments like any other column.
				colvarCreatedOn.ColumnName = "CreatedOn"
				colvarCreatedOn.DataType = DbType.DateTime
				colvarCreatedOn.MaxLength = 0
				colvarCreatedOn.AutoIncrement = false
				colvarCreatedOn.IsNullable = true
				colvarCreatedOn.IsPrimaryKey = false
				colvarCreatedOn.IsForeignKey = false
				colvarCreatedOn.IsReadOnly = false
				schema.Columns.Add(colvarCreatedOn)
				
				Dim colvarModifiedOn As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedOn.ColumnName = "ModifiedOn"
				colvarModifiedOn.DataType = DbType.DateTime
				colvarModifiedOn.MaxLength = 0
				colvarModifiedOn.AutoIncrement = false
				colvarModifiedOn.IsNullable = true
				colvarModifiedOn.IsPrimaryKey = false
				colvarModifiedOn.IsForeignKey = false
				colvarModifiedOn.IsReadOnly = false
				schema.Columns.Add(colvarModifiedOn)
				
				Dim colvarCreatedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarCreatedBy.ColumnName = "CreatedBy"
				' CreatedBy and ModifiedBy are DbType.String, the Unicode string type, unlike the
				' AnsiString text columns around them. Both have a 250-character limit.
				colvarCreatedBy.DataType = DbType.String
				colvarCreatedBy.MaxLength = 250
				colvarCreatedBy.AutoIncrement = false
				colvarCreatedBy.IsNullable = true
				colvarCreatedBy.IsPrimaryKey = false
				colvarCreatedBy.IsForeignKey = false
				colvarCreatedBy.IsReadOnly = false
				schema.Columns.Add(colvarCreatedBy)
				
				Dim colvarModifiedBy As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarModifiedBy.ColumnName = "ModifiedBy"
				colvarModifiedBy.DataType = DbType.String
				colvarModifiedBy.MaxLength = 250
				colvarModifiedBy.AutoIncrement = false
				colvarModifiedBy.IsNullable = true
				colvarModifiedBy.IsPrimaryKey = false
				colvarModifiedBy.IsForeignKey = false
				colvarModifiedBy.IsReadOnly = false
				schema.Columns.Add(colvarModifiedBy)
				
				Dim colvarFK_Edificio As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Indexes 23 to 25 are nullable Int32 columns whose names start with FK in
				' capitals. The property and Columns entries keep that exact spelling.
				colvarFK_Edificio.ColumnName = "FK_Edificio"
				colvarFK_Edificio.DataType = DbType.Int32
				colvarFK_Edificio.MaxLength = 0
				colvarFK_Edificio.AutoIncrement = false
				colvarFK_Edificio.IsNullable = true
				colvarFK_Edificio.IsPrimaryKey = false
				colvarFK_Edificio.IsForeignKey = false
				colvarFK_Edificio.IsReadOnly = false
				schema.Columns.Add(colvarFK_Edificio)
				
				Dim colvarFK_Piso As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFK_Piso.ColumnName = "FK_Piso"
				colvarFK_Piso.DataType = DbType.Int32
				colvarFK_Piso.MaxLength = 0
				colvarFK_Piso.AutoIncrement = false
				colvarFK_Piso.IsNullable = true
				colvarFK_Piso.IsPrimaryKey = false
				colvarFK_Piso.IsForeignKey = false
				colvarFK_Piso.IsReadOnly = false
				schema.Columns.Add(colvarFK_Piso)
				
				Dim colvarFK_Sala As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFK_Sala.ColumnName = "FK_Sala"
				colvarFK_Sala.DataType = DbType.Int32
				colvarFK_Sala.MaxLength = 0
				colvarFK_Sala.AutoIncrement = false
				colvarFK_Sala.IsNullable = true
				colvarFK_Sala.IsPrimaryKey = false
				colvarFK_Sala.IsForeignKey = false
				colvarFK_Sala.IsReadOnly = false
				schema.Columns.Add(colvarFK_Sala)
				
				Dim colvarNumFactura As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 26, an AnsiString of up to 250 characters.
				colvarNumFactura.ColumnName = "NumFactura"
				colvarNumFactura.DataType = DbType.AnsiString
				colvarNumFactura.MaxLength = 250
				colvarNumFactura.AutoIncrement = false
				colvarNumFactura.IsNullable = true
				colvarNumFactura.IsPrimaryKey = false
				colvarNumFactura.IsForeignKey = false
				colvarNumFactura.IsReadOnly = false
				schema.Columns.Add(colvarNumFactura)
				
				Dim colvarFK_Imagem As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 27, a nullable Int32 read back by FK_ImagemColumn.
				colvarFK_Imagem.ColumnName = "FK_Imagem"
				colvarFK_Imagem.DataType = DbType.Int32
				colvarFK_Imagem.MaxLength = 0
				colvarFK_Imagem.AutoIncrement = false
				colvarFK_Imagem.IsNullable = true
				colvarFK_Imagem.IsPrimaryKey = false
				colvarFK_Imagem.IsForeignKey = false
				colvarFK_Imagem.IsReadOnly = false
				schema.Columns.Add(colvarFK_Imagem)
				
				Dim colvarNome As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 28, an AnsiString of up to 500 characters.
				colvarNome.ColumnName = "Nome"
				colvarNome.DataType = DbType.AnsiString
				colvarNome.MaxLength = 500
				colvarNome.AutoIncrement = false
				colvarNome.IsNullable = true
				colvarNome.IsPrimaryKey = false
				colvarNome.IsForeignKey = false
				colvarNome.IsReadOnly = false
				schema.Columns.Add(colvarNome)
				
				Dim colvarFkResponsavel As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Indexes 29 and 30 are nullable Int32 columns.
				colvarFkResponsavel.ColumnName = "Fk_Responsavel"
				colvarFkResponsavel.DataType = DbType.Int32
				colvarFkResponsavel.MaxLength = 0
				colvarFkResponsavel.AutoIncrement = false
				colvarFkResponsavel.IsNullable = true
				colvarFkResponsavel.IsPrimaryKey = false
				colvarFkResponsavel.IsForeignKey = false
				colvarFkResponsavel.IsReadOnly = false
				schema.Columns.Add(colvarFkResponsavel)
				
				Dim colvarFkEntidade As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarFkEntidade.ColumnName = "Fk_Entidade"
				colvarFkEntidade.DataType = DbType.Int32
				colvarFkEntidade.MaxLength = 0
				colvarFkEntidade.AutoIncrement = false
				colvarFkEntidade.IsNullable = true
				colvarFkEntidade.IsPrimaryKey = false
				colvarFkEntidade.IsForeignKey = false
				colvarFkEntidade.IsReadOnly = false
				schema.Columns.Add(colvarFkEntidade)
				
				Dim colvarOutroNumInventario As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 31, an AnsiString of at most 50 characters. It is stored as text, unlike
				' the Int32 NumInventario at index 1.
				colvarOutroNumInventario.ColumnName = "OutroNumInventario"
				colvarOutroNumInventario.DataType = DbType.AnsiString
				colvarOutroNumInventario.MaxLength = 50
				colvarOutroNumInventario.AutoIncrement = false
				colvarOutroNumInventario.IsNullable = true
				colvarOutroNumInventario.IsPrimaryKey = false
				colvarOutroNumInventario.IsForeignKey = false
				colvarOutroNumInventario.IsReadOnly = false
				schema.Columns.Add(colvarOutroNumInventario)
				
				Dim colvarOutrosElementos As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Indexes 32 and 33 are AnsiString columns of up to 500 characters each.
				colvarOutrosElementos.ColumnName = "OutrosElementos"
				colvarOutrosElementos.DataType = DbType.AnsiString
				colvarOutrosElementos.MaxLength = 500
				colvarOutrosElementos.AutoIncrement = false
				colvarOutrosElementos.IsNullable = true
				colvarOutrosElementos.IsPrimaryKey = false
				colvarOutrosElementos.IsForeignKey = false
				colvarOutrosElementos.IsReadOnly = false
				schema.Columns.Add(colvarOutrosElementos)
				
				Dim colvarNotasAdicionais As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				colvarNotasAdicionais.ColumnName = "NotasAdicionais"
				colvarNotasAdicionais.DataType = DbType.AnsiString
				colvarNotasAdicionais.MaxLength = 500
				colvarNotasAdicionais.AutoIncrement = false
				colvarNotasAdicionais.IsNullable = true
				colvarNotasAdicionais.IsPrimaryKey = false
				colvarNotasAdicionais.IsForeignKey = false
				colvarNotasAdicionais.IsReadOnly = false
				schema.Columns.Add(colvarNotasAdicionais)
				
				Dim colvarContaSNC As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 34, an AnsiString of up to 255 characters.
				colvarContaSNC.ColumnName = "ContaSNC"
				colvarContaSNC.DataType = DbType.AnsiString
				colvarContaSNC.MaxLength = 255
				colvarContaSNC.AutoIncrement = false
				colvarContaSNC.IsNullable = true
				colvarContaSNC.IsPrimaryKey = false
				colvarContaSNC.IsForeignKey = false
				colvarContaSNC.IsReadOnly = false
				schema.Columns.Add(colvarContaSNC)
				
				Dim colvarRDF As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 35, an AnsiString limited to 9 characters, the shortest text column in the
				' table.
				colvarRDF.ColumnName = "RDF"
				colvarRDF.DataType = DbType.AnsiString
				colvarRDF.MaxLength = 9
				colvarRDF.AutoIncrement = false
				colvarRDF.IsNullable = true
				colvarRDF.IsPrimaryKey = false
				colvarRDF.IsForeignKey = false
				colvarRDF.IsReadOnly = false
				schema.Columns.Add(colvarRDF)
				
				Dim colvarDataAmortizTotal As TableSchema.TableColumn = New TableSchema.TableColumn(schema)
				' Index 36, the last column, read by DataAmortizTotalColumn. A column appended
				' after it would take index 37.
				colvarDataAmortizTotal.ColumnName = "DataAmortizTotal"
				colvarDataAmortizTotal.DataType = DbType.DateTime
				colvarDataAmortizTotal.MaxLength = 0
				colvarDataAmortizTotal.AutoIncrement = false
				colvarDataAmortizTotal.IsNullable = true
				colvarDataAmortizTotal.IsPrimaryKey = false
				colvarDataAmortizTotal.IsForeignKey = false
				colvarDataAmortizTotal.IsReadOnly = false
				schema.Columns.Add(colvarDataAmortizTotal)
				
				' BaseSchema is set only after the full list of 37 columns is in place, so Schema
				' never sees a table with columns still missing from this build.
				BaseSchema = schema
				'add this schema to the provider
				'so we can query it later
				DataService.Providers("Inventario").AddSchema("I_Inventario",schema)
			End If
		End Sub
		
		#Region "Query Accessor"
		''' <summary>
		''' Starts a SubSonic Query on this table. Reading Schema first builds the schema if nothing
		''' else has done so yet.
		''' </summary>
		Public Shared Function CreateQuery() As Query
			Return New Query(Schema)
		End Function
		#End Region
		
		
		
		#Region "Props"
		  
		''' <summary>
		''' Key property, read as a plain Integer without the NULL fallback the other numeric
		''' properties use. On a new record the database fills it when the row is inserted. Update
		''' assigns it so Save knows which row to change.
		''' </summary>
		<XmlAttribute("Pk_Inventario")> _
		Public Property Pk_Inventario() As Integer
			Get
				Return GetColumnValue(Of Integer)(Columns.Pk_Inventario)
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Pk_Inventario, value)
			End Set
		End Property
		  
		''' <summary>
		''' Nullable column exposed as Integer. A NULL reads as 0, so a stored 0 and a missing value
		''' look the same here; use NumInventarioHasValue to tell them apart.
		''' </summary>
		<XmlAttribute("NumInventario")> _
		Public Property NumInventario() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumInventario)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				' Assigning any Integer, including 0, stores a value, so the column is no longer
				' NULL afterwards.
				SetColumnValue(Columns.NumInventario, value)
			End Set
		End Property
		
		''' <summary>
		''' Left out of XML output. It reports whether NumInventario is NULL and can set or clear
		''' it. Setting False stores Nothing. Setting True on a NULL column stores 0. Setting True
		''' on a column that already holds a number leaves it unchanged.
		''' </summary>
		<XmlIgnore()> _
		Public Property NumInventarioHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.NumInventario) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.NumInventario)
				If Not value Then
					SetColumnValue(Columns.NumInventario, Nothing)
				ElseIf value And Not val.HasValue Then
					' Reached only when value is True and the column is still NULL. For example,
					' if the column holds 42, setting True keeps 42 rather than resetting it to 0.
					SetColumnValue(Columns.NumInventario, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Same pattern as NumInventario: a NULL reads as 0.
		''' </summary>
		<XmlAttribute("Fk_Fornecedor")> _
		Public Property Fk_Fornecedor() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Fornecedor)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				' Any assignment, even 0, makes the column non-NULL.
				SetColumnValue(Columns.Fk_Fornecedor, value)
			End Set
		End Property
		
		''' <summary>
		''' Follows the same three cases as NumInventarioHasValue. False clears to NULL; True fills
		''' a NULL with 0 and otherwise keeps the current value.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_FornecedorHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Fornecedor) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Fornecedor)
				If Not value Then
					SetColumnValue(Columns.Fk_Fornecedor, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.Fk_Fornecedor, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Reference-type column. A NULL comes back as Nothing rather than a substitute value,
		''' which is why text columns have no HasValue companion.
		''' </summary>
		<XmlAttribute("Designacao")> _
		Public Property Designacao() As String
			Get
				Return GetColumnValue(Of String)(Columns.Designacao)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Designacao, value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0. Since 0 is also a storable value, callers that must know whether a
		''' classification was ever set should check Fk_ClassificacaoInventarioHasValue.
		''' </summary>
		<XmlAttribute("Fk_ClassificacaoInventario")> _
		Public Property Fk_ClassificacaoInventario() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ClassificacaoInventario)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_ClassificacaoInventario, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True on a NULL column stores 0. Reading the main property then still gives 0,
		''' but the row now saves a real 0 instead of NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_ClassificacaoInventarioHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ClassificacaoInventario) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_ClassificacaoInventario)
				If Not value Then
					SetColumnValue(Columns.Fk_ClassificacaoInventario, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.Fk_ClassificacaoInventario, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0, like the other nullable Integer columns.
		''' </summary>
		<XmlAttribute("Fk_Local")> _
		Public Property Fk_Local() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Local)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Local, value)
			End Set
		End Property
		
		''' <summary>
		''' Same three-way rule: False clears, True fills a NULL with 0, and True on an existing
		''' value does nothing.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_LocalHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Local) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Local)
				If Not value Then
					SetColumnValue(Columns.Fk_Local, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.Fk_Local, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Date column whose NULL reads back as 1 January 1900, a fixed substitute rather than
		''' DateTime.MinValue. A date actually stored as 1900-01-01 cannot be told apart from NULL
		''' without DataHasValue.
		''' </summary>
		<XmlAttribute("Data")> _
		Public Property Data() As DateTime
			Get
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
				If Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return result.Value
			End Get
			Set(ByVal value As DateTime)
				' Stores the given DateTime as is, including the 1900-01-01 substitute if a caller
				' passes it back unchanged.
				SetColumnValue(Columns.Data, value)
			End Set
		End Property
		
		''' <summary>
		''' Also excluded from XML. Because it is not serialized, a NULL Data is written as the 1900
		''' date, and reading that XML back stores that date instead of NULL.
		''' </summary>
		<XmlIgnore()> _
		Public Property DataHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.Data) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.Data)
				If Not value Then
					SetColumnValue(Columns.Data, Nothing)
				ElseIf value And Not val.HasValue Then
					' Fills a NULL date with the same 1 January 1900 the getter substitutes. Data
					' reads the same before and after, but the column is no longer NULL when
					' saved.
					SetColumnValue(Columns.Data, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as Nothing; any length is accepted here, while the schema records a
		''' 50-character limit.
		''' </summary>
		<XmlAttribute("NumRequisicaoOficial")> _
		Public Property NumRequisicaoOficial() As String
			Get
				Return GetColumnValue(Of String)(Columns.NumRequisicaoOficial)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NumRequisicaoOficial, value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0.
		''' </summary>
		<XmlAttribute("Fk_Actividade")> _
		Public Property Fk_Actividade() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Actividade)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Actividade, value)
			End Set
		End Property
		
		''' <summary>
		''' False clears the column to NULL; True fills a NULL with 0 and keeps an existing value.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_ActividadeHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Actividade) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Actividade)
				If Not value Then
					SetColumnValue(Columns.Fk_Actividade, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.Fk_Actividade, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Text column; a NULL reads as Nothing.
		''' </summary>
		<XmlAttribute("ClassificacaoEconomica")> _
		Public Property ClassificacaoEconomica() As String
			Get
				Return GetColumnValue(Of String)(Columns.ClassificacaoEconomica)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ClassificacaoEconomica, value)
			End Set
		End Property
		  
		<XmlAttribute("ClassificacaoPatrimonial")> _
		Public Property ClassificacaoPatrimonial() As String
			Get
				Return GetColumnValue(Of String)(Columns.ClassificacaoPatrimonial)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ClassificacaoPatrimonial, value)
			End Set
		End Property
		  
		<XmlAttribute("ClassificacaoFuncional")> _
		Public Property ClassificacaoFuncional() As String
			Get
				Return GetColumnValue(Of String)(Columns.ClassificacaoFuncional)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ClassificacaoFuncional, value)
			End Set
		End Property
		  
		<XmlAttribute("RefMarca")> _
		Public Property RefMarca() As String
			Get
				Return GetColumnValue(Of String)(Columns.RefMarca)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.RefMarca, value)
			End Set
		End Property
		  
		<XmlAttribute("Modelo")> _
		Public Property Modelo() As String
			Get
				Return GetColumnValue(Of String)(Columns.Modelo)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Modelo, value)
			End Set
		End Property
		  
		<XmlAttribute("Cor")> _
		Public Property Cor() As String
			Get
				Return GetColumnValue(Of String)(Columns.Cor)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Cor, value)
			End Set
		End Property
		  
		''' <summary>
		''' Double column whose NULL reads as 0. For example, with only Largura stored as 2.5,
		''' Comprimento and Altura both read 0. A volume computed from the three then comes out 0
		''' unless each HasValue is checked first.
		''' </summary>
		<XmlAttribute("Comprimento")> _
		Public Property Comprimento() As Double
			Get
				Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Comprimento)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.Comprimento, value)
			End Set
		End Property
		
		''' <summary>
		''' Fills a NULL with 0.0 when set True, and clears to NULL when set False.
		''' </summary>
		<XmlIgnore()> _
		Public Property ComprimentoHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Double))(Columns.Comprimento) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Comprimento)
				If Not value Then
					SetColumnValue(Columns.Comprimento, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.Comprimento, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0, like Comprimento.
		''' </summary>
		<XmlAttribute("Largura")> _
		Public Property Largura() As Double
			Get
				Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Largura)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.Largura, value)
			End Set
		End Property
		
		''' <summary>
		''' Same rule as ComprimentoHasValue.
		''' </summary>
		<XmlIgnore()> _
		Public Property LarguraHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Double))(Columns.Largura) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Largura)
				If Not value Then
					SetColumnValue(Columns.Largura, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.Largura, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0, like the other two dimensions.
		''' </summary>
		<XmlAttribute("Altura")> _
		Public Property Altura() As Double
			Get
				Dim result As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Altura)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Double)
				SetColumnValue(Columns.Altura, value)
			End Set
		End Property
		
		''' <summary>
		''' Same rule as ComprimentoHasValue: True fills only a NULL, False always clears.
		''' </summary>
		<XmlIgnore()> _
		Public Property AlturaHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Double))(Columns.Altura) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Double) = GetColumnValue(Of Nullable(Of Double))(Columns.Altura)
				If Not value Then
					SetColumnValue(Columns.Altura, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.Altura, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Text column of up to 1000 characters per the schema; a NULL reads as Nothing.
		''' </summary>
		<XmlAttribute("Observacao")> _
		Public Property Observacao() As String
			Get
				Return GetColumnValue(Of String)(Columns.Observacao)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Observacao, value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 1 January 1900, the same substitute Data uses.
		''' </summary>
		<XmlAttribute("CreatedOn")> _
		Public Property CreatedOn() As DateTime
			Get
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return result.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.CreatedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True on a NULL stores 1 January 1900; setting False clears the column.
		''' </summary>
		<XmlIgnore()> _
		Public Property CreatedOnHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.CreatedOn)
				If Not value Then
					SetColumnValue(Columns.CreatedOn, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.CreatedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 1 January 1900.
		''' </summary>
		<XmlAttribute("ModifiedOn")> _
		Public Property ModifiedOn() As DateTime
			Get
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return result.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.ModifiedOn, value)
			End Set
		End Property
		
		''' <summary>
		''' Same rule as CreatedOnHasValue.
		''' </summary>
		<XmlIgnore()> _
		Public Property ModifiedOnHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.ModifiedOn)
				If Not value Then
					SetColumnValue(Columns.ModifiedOn, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.ModifiedOn, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Unicode column per the schema. It is set from the caller's argument and is not filled
		''' from the save's user name by this code.
		''' </summary>
		<XmlAttribute("CreatedBy")> _
		Public Property CreatedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.CreatedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.CreatedBy, value)
			End Set
		End Property
		  
		<XmlAttribute("ModifiedBy")> _
		Public Property ModifiedBy() As String
			Get
				Return GetColumnValue(Of String)(Columns.ModifiedBy)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ModifiedBy, value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0.
		''' </summary>
		<XmlAttribute("FK_Edificio")> _
		Public Property FK_Edificio() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Edificio, value)
			End Set
		End Property
		
		''' <summary>
		''' False clears; True fills a NULL with 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_EdificioHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Edificio)
				If Not value Then
					SetColumnValue(Columns.FK_Edificio, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.FK_Edificio, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0.
		''' </summary>
		<XmlAttribute("FK_Piso")> _
		Public Property FK_Piso() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Piso, value)
			End Set
		End Property
		
		''' <summary>
		''' False clears; True fills a NULL with 0 and keeps an existing value.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_PisoHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Piso)
				If Not value Then
					SetColumnValue(Columns.FK_Piso, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.FK_Piso, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0.
		''' </summary>
		<XmlAttribute("FK_Sala")> _
		Public Property FK_Sala() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Sala)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Sala, value)
			End Set
		End Property
		
		''' <summary>
		''' Same three-way rule as the other Integer HasValue properties.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_SalaHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Sala) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Sala)
				If Not value Then
					SetColumnValue(Columns.FK_Sala, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.FK_Sala, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Text column; a NULL reads as Nothing.
		''' </summary>
		<XmlAttribute("NumFactura")> _
		Public Property NumFactura() As String
			Get
				Return GetColumnValue(Of String)(Columns.NumFactura)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NumFactura, value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0, so "no image" and an image key of 0 look alike here.
		''' </summary>
		<XmlAttribute("FK_Imagem")> _
		Public Property FK_Imagem() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Imagem)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.FK_Imagem, value)
			End Set
		End Property
		
		''' <summary>
		''' Use this to distinguish a NULL FK_Imagem from a stored 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property FK_ImagemHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Imagem) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.FK_Imagem)
				If Not value Then
					SetColumnValue(Columns.FK_Imagem, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.FK_Imagem, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Text column of up to 500 characters per the schema.
		''' </summary>
		<XmlAttribute("Nome")> _
		Public Property Nome() As String
			Get
				Return GetColumnValue(Of String)(Columns.Nome)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.Nome, value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0.
		''' </summary>
		<XmlAttribute("Fk_Responsavel")> _
		Public Property Fk_Responsavel() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Responsavel)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Responsavel, value)
			End Set
		End Property
		
		''' <summary>
		''' False clears; True fills a NULL with 0.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_ResponsavelHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Responsavel) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Responsavel)
				If Not value Then
					SetColumnValue(Columns.Fk_Responsavel, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.Fk_Responsavel, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 0.
		''' </summary>
		<XmlAttribute("Fk_Entidade")> _
		Public Property Fk_Entidade() As Integer
			Get
				Dim result As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade)
				If Not result.HasValue Then
					Return 0
				End If
				Return result.Value
			End Get
			Set(ByVal value As Integer)
				SetColumnValue(Columns.Fk_Entidade, value)
			End Set
		End Property
		
		''' <summary>
		''' Same three-way rule as the other Integer HasValue properties.
		''' </summary>
		<XmlIgnore()> _
		Public Property Fk_EntidadeHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of Integer) = GetColumnValue(Of Nullable(Of Integer))(Columns.Fk_Entidade)
				If Not value Then
					SetColumnValue(Columns.Fk_Entidade, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.Fk_Entidade, 0)
				End If
			End Set
		End Property
		  
		''' <summary>
		''' Text, unlike the Integer NumInventario; a NULL reads as Nothing.
		''' </summary>
		<XmlAttribute("OutroNumInventario")> _
		Public Property OutroNumInventario() As String
			Get
				Return GetColumnValue(Of String)(Columns.OutroNumInventario)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.OutroNumInventario, value)
			End Set
		End Property
		  
		''' <summary>
		''' Text column; a NULL reads as Nothing.
		''' </summary>
		<XmlAttribute("OutrosElementos")> _
		Public Property OutrosElementos() As String
			Get
				Return GetColumnValue(Of String)(Columns.OutrosElementos)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.OutrosElementos, value)
			End Set
		End Property
		  
		''' <summary>
		''' Text column; a NULL reads as Nothing.
		''' </summary>
		<XmlAttribute("NotasAdicionais")> _
		Public Property NotasAdicionais() As String
			Get
				Return GetColumnValue(Of String)(Columns.NotasAdicionais)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.NotasAdicionais, value)
			End Set
		End Property
		  
		''' <summary>
		''' Text column of up to 255 characters per the schema.
		''' </summary>
		<XmlAttribute("ContaSNC")> _
		Public Property ContaSNC() As String
			Get
				Return GetColumnValue(Of String)(Columns.ContaSNC)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.ContaSNC, value)
			End Set
		End Property
		  
		''' <summary>
		''' Text column limited to 9 characters in the schema; the setter does not check the length.
		''' </summary>
		<XmlAttribute("RDF")> _
		Public Property RDF() As String
			Get
				Return GetColumnValue(Of String)(Columns.RDF)
			End Get
			Set(ByVal value As String)
				SetColumnValue(Columns.RDF, value)
			End Set
		End Property
		  
		''' <summary>
		''' A NULL reads as 1 January 1900, like the other date columns.
		''' </summary>
		<XmlAttribute("DataAmortizTotal")> _
		Public Property DataAmortizTotal() As DateTime
			Get
				Dim result As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAmortizTotal)
				If Not result.HasValue Then
					Return New DateTime(1900, 1, 1)
				End If
				Return result.Value
			End Get
			Set(ByVal value As DateTime)
				SetColumnValue(Columns.DataAmortizTotal, value)
			End Set
		End Property
		
		''' <summary>
		''' Setting True on a NULL stores 1 January 1900; setting False clears the column.
		''' </summary>
		<XmlIgnore()> _
		Public Property DataAmortizTotalHasValue() As Boolean
			Get
					Return Not GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAmortizTotal) Is Nothing
			End Get
			Set(ByVal value As Boolean)
				Dim val As Nullable(Of DateTime) = GetColumnValue(Of Nullable(Of DateTime))(Columns.DataAmortizTotal)
				If Not value Then
					SetColumnValue(Columns.DataAmortizTotal, Nothing)
				ElseIf value And Not val.HasValue Then
					SetColumnValue(Columns.DataAmortizTotal, New DateTime(1900, 1, 1))
				End If
			End Set
		End Property
		
		#End Region

    #Region "Inserir um registo"
        ''' <summary>
        ''' Creates and saves a new row from one argument per column, except the key, which the
        ''' database generates. Every Integer, Double and DateTime argument goes through its
        ''' property setter. Those columns are therefore always stored with a value: passing 0
        ''' stores 0, never NULL. String arguments are stored as given, Nothing included.
        ''' </summary>
        Public Shared Sub Insert(ByVal varNumInventario As Integer, ByVal varFk_Fornecedor As Integer, ByVal varDesignacao As String, ByVal varFk_ClassificacaoInventario As Integer, ByVal varFk_Local As Integer, ByVal varData As DateTime, ByVal varNumRequisicaoOficial As String, ByVal varFk_Actividade As Integer, ByVal varClassificacaoEconomica As String, ByVal varClassificacaoPatrimonial As String, ByVal varClassificacaoFuncional As String, ByVal varRefMarca As String, ByVal varModelo As String, ByVal varCor As String, ByVal varComprimento As Double, ByVal varLargura As Double, ByVal varAltura As Double, ByVal varObservacao As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String, ByVal varFK_Edificio As Integer, ByVal varFK_Piso As Integer, ByVal varFK_Sala As Integer, ByVal varNumFactura As String, ByVal varFK_Imagem As Integer, ByVal varNome As String, ByVal varFk_Responsavel As Integer, ByVal varFk_Entidade As Integer, ByVal varOutroNumInventario As String, ByVal varOutrosElementos As String, ByVal varNotasAdicionais As String, ByVal varContaSNC As String, ByVal varRDF As String, ByVal varDataAmortizTotal As DateTime)
            ' The parameterless constructor applies defaults and marks the record new, so the Save
            ' at the end performs an insert.
            Dim item As New I_Inventario()

            item.NumInventario = varNumInventario
            item.Fk_Fornecedor = varFk_Fornecedor
            item.Designacao = varDesignacao
            item.Fk_ClassificacaoInventario = varFk_ClassificacaoInventario
            item.Fk_Local = varFk_Local
            item.Data = varData
            item.NumRequisicaoOficial = varNumRequisicaoOficial
            item.Fk_Actividade = varFk_Actividade
            item.ClassificacaoEconomica = varClassificacaoEconomica
            item.ClassificacaoPatrimonial = varClassificacaoPatrimonial
            item.ClassificacaoFuncional = varClassificacaoFuncional
            item.RefMarca = varRefMarca
            item.Modelo = varModelo
            item.Cor = varCor
            item.Comprimento = varComprimento
            item.Largura = varLargura
            item.Altura = varAltura
            item.Observacao = varObservacao
            ' The timestamps are copied from the arguments; this method computes no time of its
            ' own.
            item.CreatedOn = varCreatedOn
            item.ModifiedOn = varModifiedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedBy = varModifiedBy
            item.FK_Edificio = varFK_Edificio
            item.FK_Piso = varFK_Piso
            item.FK_Sala = varFK_Sala
            item.NumFactura = varNumFactura
            item.FK_Imagem = varFK_Imagem
            item.Nome = varNome
            item.Fk_Responsavel = varFk_Responsavel
            item.Fk_Entidade = varFk_Entidade
            item.OutroNumInventario = varOutroNumInventario
            item.OutrosElementos = varOutrosElementos
            item.NotasAdicionais = varNotasAdicionais
            item.ContaSNC = varContaSNC
            item.RDF = varRDF
            item.DataAmortizTotal = varDataAmortizTotal
            ' Picks the user name handed to Save. Inside a web request it comes from the request's
            ' user identity; otherwise it comes from the principal on the current thread.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

    #End Region

    #Region "Actualizar um registo"
        ''' <summary>
        ''' Overwrites the row identified by varPk_Inventario. A fresh object is filled instead of
        ''' loading the row, so every column is assigned from the arguments. A column the caller
        ''' does not mean to change must be passed its current value. Otherwise it is replaced, for
        ''' instance by 0 for an Integer or by Nothing for a string.
        ''' </summary>
        Public Shared Sub Update(ByVal varPk_Inventario As Integer, ByVal varNumInventario As Integer, ByVal varFk_Fornecedor As Integer, ByVal varDesignacao As String, ByVal varFk_ClassificacaoInventario As Integer, ByVal varFk_Local As Integer, ByVal varData As DateTime, ByVal varNumRequisicaoOficial As String, ByVal varFk_Actividade As Integer, ByVal varClassificacaoEconomica As String, ByVal varClassificacaoPatrimonial As String, ByVal varClassificacaoFuncional As String, ByVal varRefMarca As String, ByVal varModelo As String, ByVal varCor As String, ByVal varComprimento As Double, ByVal varLargura As Double, ByVal varAltura As Double, ByVal varObservacao As String, ByVal varCreatedOn As DateTime, ByVal varModifiedOn As DateTime, ByVal varCreatedBy As String, ByVal varModifiedBy As String, ByVal varFK_Edificio As Integer, ByVal varFK_Piso As Integer, ByVal varFK_Sala As Integer, ByVal varNumFactura As String, ByVal varFK_Imagem As Integer, ByVal varNome As String, ByVal varFk_Responsavel As Integer, ByVal varFk_Entidade As Integer, ByVal varOutroNumInventario As String, ByVal varOutrosElementos As String, ByVal varNotasAdicionais As String, ByVal varContaSNC As String, ByVal varRDF As String, ByVal varDataAmortizTotal As DateTime)
            ' Starts as a new record with defaults applied; the assignments below replace every
            ' one of those defaults.
            Dim item As New I_Inventario()

            ' The key selects which row the save changes.
            item.Pk_Inventario = varPk_Inventario
            item.NumInventario = varNumInventario
            item.Fk_Fornecedor = varFk_Fornecedor
            item.Designacao = varDesignacao
            item.Fk_ClassificacaoInventario = varFk_ClassificacaoInventario
            item.Fk_Local = varFk_Local
            item.Data = varData
            item.NumRequisicaoOficial = varNumRequisicaoOficial
            item.Fk_Actividade = varFk_Actividade
            item.ClassificacaoEconomica = varClassificacaoEconomica
            item.ClassificacaoPatrimonial = varClassificacaoPatrimonial
            item.ClassificacaoFuncional = varClassificacaoFuncional
            item.RefMarca = varRefMarca
            item.Modelo = varModelo
            item.Cor = varCor
            item.Comprimento = varComprimento
            item.Largura = varLargura
            item.Altura = varAltura
            item.Observacao = varObservacao
            item.CreatedOn = varCreatedOn
            item.ModifiedOn = varModifiedOn
            item.CreatedBy = varCreatedBy
            item.ModifiedBy = varModifiedBy
            item.FK_Edificio = varFK_Edificio
            item.FK_Piso = varFK_Piso
            item.FK_Sala = varFK_Sala
            item.NumFactura = varNumFactura
            item.FK_Imagem = varFK_Imagem
            item.Nome = varNome
            item.Fk_Responsavel = varFk_Responsavel
            item.Fk_Entidade = varFk_Entidade
            item.OutroNumInventario = varOutroNumInventario
            item.OutrosElementos = varOutrosElementos
            item.NotasAdicionais = varNotasAdicionais
            item.ContaSNC = varContaSNC
            item.RDF = varRDF
            item.DataAmortizTotal = varDataAmortizTotal
            ' Clears the new flag set by the constructor, so Save updates the row with this key
            ' instead of inserting one. It must come before Save.
            item.IsNew = False
            ' Same choice of user name as in Insert: the web request's user when a request exists,
            ' otherwise the thread principal.
            If System.Web.HttpContext.Current IsNot Nothing Then
                item.Save(System.Web.HttpContext.Current.User.Identity.Name)
            Else
                item.Save(System.Threading.Thread.CurrentPrincipal.Identity.Name)
            End If
        End Sub

    #End Region
		
        #Region "Typed Columns"
		''' <summary>
		''' Each accessor returns the schema column at a fixed index, and reading Schema builds the
		''' schema on first use. These indexes are only correct while the Add order in
		''' GetTableSchema stays as it is.
		''' </summary>
		Public Shared ReadOnly Property Pk_InventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(0)
			End Get
		End Property
		
		Public Shared ReadOnly Property NumInventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(1)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_FornecedorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(2)
			End Get
		End Property
		
		Public Shared ReadOnly Property DesignacaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(3)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_ClassificacaoInventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(4)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_LocalColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(5)
			End Get
		End Property
		
		''' <summary>
		''' Index 6 matches the position of the Data column in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property DataColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(6)
			End Get
		End Property
		
		Public Shared ReadOnly Property NumRequisicaoOficialColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(7)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_ActividadeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(8)
			End Get
		End Property
		
		Public Shared ReadOnly Property ClassificacaoEconomicaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(9)
			End Get
		End Property
		
		Public Shared ReadOnly Property ClassificacaoPatrimonialColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(10)
			End Get
		End Property
		
		Public Shared ReadOnly Property ClassificacaoFuncionalColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(11)
			End Get
		End Property
		
		Public Shared ReadOnly Property RefMarcaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(12)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModeloColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(13)
			End Get
		End Property
		
		Public Shared ReadOnly Property CorColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(14)
			End Get
		End Property
		
		Public Shared ReadOnly Property ComprimentoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(15)
			End Get
		End Property
		
		Public Shared ReadOnly Property LarguraColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(16)
			End Get
		End Property
		
		Public Shared ReadOnly Property AlturaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(17)
			End Get
		End Property
		
		Public Shared ReadOnly Property ObservacaoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(18)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(19)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedOnColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(20)
			End Get
		End Property
		
		Public Shared ReadOnly Property CreatedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(21)
			End Get
		End Property
		
		Public Shared ReadOnly Property ModifiedByColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(22)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_EdificioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(23)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_PisoColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(24)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_SalaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(25)
			End Get
		End Property
		
		Public Shared ReadOnly Property NumFacturaColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(26)
			End Get
		End Property
		
		Public Shared ReadOnly Property FK_ImagemColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(27)
			End Get
		End Property
		
		Public Shared ReadOnly Property NomeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(28)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_ResponsavelColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(29)
			End Get
		End Property
		
		Public Shared ReadOnly Property Fk_EntidadeColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(30)
			End Get
		End Property
		
		Public Shared ReadOnly Property OutroNumInventarioColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(31)
			End Get
		End Property
		
		Public Shared ReadOnly Property OutrosElementosColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(32)
			End Get
		End Property
		
		Public Shared ReadOnly Property NotasAdicionaisColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(33)
			End Get
		End Property
		
		Public Shared ReadOnly Property ContaSNCColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(34)
			End Get
		End Property
		
		Public Shared ReadOnly Property RDFColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(35)
			End Get
		End Property
		
		''' <summary>
		''' The highest index, 36, matching the last column added in GetTableSchema.
		''' </summary>
		Public Shared ReadOnly Property DataAmortizTotalColumn() As TableSchema.TableColumn
			Get
				Return Schema.Columns(36)
			End Get
		End Property
		
		#End Region	
		
		#Region "Columns Struct"
		''' <summary>
		''' Holds the column-name strings passed to GetColumnValue, SetColumnValue and LoadByParam.
		''' Each must equal the ColumnName of its column in GetTableSchema, or the name no longer
		''' matches the schema.
		''' </summary>
		Public Structure Columns
			''' <summary>
			''' A Visual Basic Structure must declare at least one instance member, and x is the
			''' only one; the code only uses the shared name fields.
			''' </summary>
			Dim x As Integer
			 
		 ''' <summary>
		 ''' Names are listed in the same order as the schema columns, so each one's position here
		 ''' equals the index its typed column accessor reads.
		 ''' </summary>
		 Public Shared Pk_Inventario As String = "Pk_Inventario"
		 Public Shared NumInventario As String = "NumInventario"
		 Public Shared Fk_Fornecedor As String = "Fk_Fornecedor"
		 Public Shared Designacao As String = "Designacao"
		 Public Shared Fk_ClassificacaoInventario As String = "Fk_ClassificacaoInventario"
		 Public Shared Fk_Local As String = "Fk_Local"
		 Public Shared Data As String = "Data"
		 Public Shared NumRequisicaoOficial As String = "NumRequisicaoOficial"
		 Public Shared Fk_Actividade As String = "Fk_Actividade"
		 Public Shared ClassificacaoEconomica As String = "ClassificacaoEconomica"
		 Public Shared ClassificacaoPatrimonial As String = "ClassificacaoPatrimonial"
		 Public Shared ClassificacaoFuncional As String = "ClassificacaoFuncional"
		 Public Shared RefMarca As String = "RefMarca"
		 Public Shared Modelo As String = "Modelo"
		 Public Shared Cor As String = "Cor"
		 Public Shared Comprimento As String = "Comprimento"
		 Public Shared Largura As String = "Largura"
		 Public Shared Altura As String = "Altura"
		 Public Shared Observacao As String = "Observacao"
		 Public Shared CreatedOn As String = "CreatedOn"
		 Public Shared ModifiedOn As String = "ModifiedOn"
		 Public Shared CreatedBy As String = "CreatedBy"
		 Public Shared ModifiedBy As String = "ModifiedBy"
		 Public Shared FK_Edificio As String = "FK_Edificio"
		 Public Shared FK_Piso As String = "FK_Piso"
		 Public Shared FK_Sala As String = "FK_Sala"
		 Public Shared NumFactura As String = "NumFactura"
		 Public Shared FK_Imagem As String = "FK_Imagem"
		 Public Shared Nome As String = "Nome"
		 Public Shared Fk_Responsavel As String = "Fk_Responsavel"
		 Public Shared Fk_Entidade As String = "Fk_Entidade"
		 Public Shared OutroNumInventario As String = "OutroNumInventario"
		 Public Shared OutrosElementos As String = "OutrosElementos"
		 Public Shared NotasAdicionais As String = "NotasAdicionais"
		 Public Shared ContaSNC As String = "ContaSNC"
		 Public Shared RDF As String = "RDF"
		 Public Shared DataAmortizTotal As String = "DataAmortizTotal"
		End Structure
		#End Region
	End Class
End Namespace
