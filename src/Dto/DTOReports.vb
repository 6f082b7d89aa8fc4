Namespace Dto
''' <summary>
''' Flat field set for one individual asset report sheet. Dates and several amounts are kept as
''' preformatted text, so no parsing or culture conversion happens here.
''' </summary>
Public Class DTOReportF1

    ''' <summary>
    ''' Declared first, but set from the 45th constructor argument. Every property in this class is
    ''' an auto-implemented get/set, so any holder of the object can overwrite a value after
    ''' construction.
    ''' </summary>
    Public Property AmortizacaoAnual As Double
    Public Property AquisicaoCusto As Double
    Public Property ProducaoCusto As Double
    Public Property JustoValorCusto As Double
    Public Property DespesasComprasIncluidas As Double
    ''' <summary>
    ''' Filled from the 35th argument, which comes right after AlteracaoPatrimoniaisMesAno, and not
    ''' from a same-named parameter through Me like the four alteration fields below.
    ''' </summary>
    Public Property AlteracaoPatrimonoaosValorActual As String

    ''' <summary>
    ''' The constructor sets this block in declaration order from arguments 1 through 40, skipping
    ''' the 35th. Each value is copied unchanged, with no trimming, range or null check.
    ''' </summary>
    Public Property ProprietariaAfectataria As String
    Public Property DesignacaoDoBem As String
    Public Property ClasseDoBem As String
    Public Property TipoDoBem As String
    Public Property SBem As String
    ''' <summary>
    ''' One of the three Integer fields, with VidaUtilEstimada and NumRendas. These can never be
    ''' Nothing, and a 0 passed in is stored like any other value.
    ''' </summary>
    Public Property ActividadeBem As Integer
    Public Property NInventario As String
    Public Property Localizacao As String
    Public Property TipoAquisicao As String
    Public Property EntidadeFornecedora As String
    Public Property RequisicaoOficial As String
    ''' <summary>
    ''' Kept as text like every date field here, so sorting or comparing dates needs parsing
    ''' elsewhere. An empty or malformed string passes through unchanged.
    ''' </summary>
    Public Property DataRequisicao As String
    Public Property VidaUtilEstimada As Integer
    ''' <summary>
    ''' Stored independently of VidaUtilEstimada. Nothing here derives one from the other or checks
    ''' that they agree.
    ''' </summary>
    Public Property TaxaAmortizacao As Double
    Public Property Marca As String
    Public Property Modelo As String
    Public Property Cor As String
    Public Property Comprimento As Double
    Public Property Largura As Double
    Public Property Altura As Double
    ''' <summary>
    ''' ValorTotal, NumRendas and ValorRendas are independent inputs and no total is computed. For
    ''' example, 12 rents of 100.0 alongside a ValorTotal of 1000.0 are kept exactly as given.
    ''' </summary>
    Public Property ValorTotal As Double
    Public Property NumRendas As Integer
    Public Property ValorRendas As Double
    Public Property DataInicio As String
    Public Property DataTermo As String
    Public Property ValorResidual As Double
    Public Property OpcaoCompra As String
    Public Property EconomiaOrcamental As String
    Public Property Patrimonial As String
    Public Property Funcional As String
    ''' <summary>
    ''' All four alteration fields are String, including the Valor one, while the amounts above are
    ''' Double. Any formatting of these values is done by whoever builds the object.
    ''' </summary>
    Public Property AlteracaoPatrimoniaisTipo As String
    Public Property AlteracaoPatrimoniaisValor As String
    Public Property AlteracaoPatrimoniaisVidaUtil As String
    Public Property AlteracaoPatrimoniaisMesAno As String

    Public Property TipoAbate As String
    ''' <summary>
    ''' The only Double among the disposal fields. The rest of this group, the date included, is
    ''' text.
    ''' </summary>
    Public Property AmortizacaoAcumuladaAbate As Double
    Public Property ClassificacaoReceitaAbate As String
    Public Property DataLancamentoAbate As String
    Public Property ObservacoesEspeciais As String
    ''' <summary>
    ''' Edificio, Piso, Sala and NFatura are the last four arguments and are set last. Localizacao
    ''' is filled separately, and nothing ties it to these three location parts.
    ''' </summary>
    Public Property Edificio As String
    Public Property Piso As String
    Public Property Sala As String
    Public Property NFatura As String

    ''' <summary>
    ''' All 49 arguments are positional. Many adjacent ones share String or Double, so a caller that
    ''' shifts the order still compiles but fills the wrong fields. The cost arguments come late in
    ''' the list even though their properties are declared first.
    ''' </summary>
    Public Sub New(ProprietariaAfectataria As String,
                   DesignacaoDoBem As String,
                   ClasseDoBem As String,
                   TipoDoBem As String,
                   SBem As String,
                   ActividadeBem As Integer,
                   NInventario As String,
                   Localizacao As String,
                   TipoAquisicao As String,
                   EntidadeFornecedora As String,
                   RequisicaoOficial As String,
                   DataRequisicao As String,
                   VidaUtilEstimada As Integer,
                   TaxaAmortizacao As Double,
                   Marca As String,
                   Modelo As String,
                   Cor As String,
                   Comprimento As Double,
                   Largura As Double,
                   Altura As Double,
                   ValorTotal As Double,
                   NumRendas As Integer,
                   ValorRendas As Double,
                   DataInicio As String,
                   DataTermo As String,
                   ValorResidual As Double,
                   OpcaoCompra As String,
                   EconomiaOrcamental As String,
                   Patrimonial As String,
                   Funcional As String,
                   AlteracaoPatrimoniaisTipo As String,
                   AlteracaoPatrimoniaisValor As String,
                   AlteracaoPatrimoniaisVidaUtil As String,
                   AlteracaoPatrimoniaisMesAno As String,
                   AlteracaoPatrimoniaisValorActual As String,
                   TipoAbate As String,
                   AmortizacaoAcumuladaAbate As Double,
                   ClassificacaoReceitaAbate As String,
                   DataLancamentoAbate As String,
                   ObservacoesEspeciais As String,
                   AquisicaoCust As Double,
                   ProducaoCust As Double,
                   JustoValorCust As Double,
                   DespesasComprasIncluidasCusto As Double,
                   AmortizacaoAnual As Double,
                   Edificio As String,
                   Piso As String,
                   Sala As String,
                   NFatura As String)

        ' The cost parameters end in Cust while the properties end in Custo, so these lines map
        ' them without Me.
        Me.AmortizacaoAnual = AmortizacaoAnual
        AquisicaoCusto = AquisicaoCust
        ProducaoCusto = ProducaoCust
        JustoValorCusto = JustoValorCust
        ' These four adjacent Double arguments are the 41st to 44th. Swapping any two of them
        ' still compiles and silently stores each cost in the other's property.
        DespesasComprasIncluidas = DespesasComprasIncluidasCusto
        ' The parameter AlteracaoPatrimoniaisValorActual is stored in the property spelled
        ' AlteracaoPatrimonoaosValorActual, and anything binding by property name must use that
        ' spelling.
        AlteracaoPatrimonoaosValorActual = AlteracaoPatrimoniaisValorActual

        ' From here on each parameter has the same name as its property and shadows it inside the
        ' constructor. Me is what makes the assignment reach the property; without it the
        ' parameter would be assigned to itself and the property would keep its default.
        Me.ProprietariaAfectataria = ProprietariaAfectataria
        Me.DesignacaoDoBem = DesignacaoDoBem
        Me.ClasseDoBem = ClasseDoBem
        Me.TipoDoBem = TipoDoBem
        Me.SBem = SBem
        Me.ActividadeBem = ActividadeBem
        Me.NInventario = NInventario
        Me.Localizacao = Localizacao
        Me.TipoAquisicao = TipoAquisicao
        Me.EntidadeFornecedora = EntidadeFornecedora
        Me.RequisicaoOficial = RequisicaoOficial
        Me.DataRequisicao = DataRequisicao
        Me.VidaUtilEstimada = VidaUtilEstimada
        Me.TaxaAmortizacao = TaxaAmortizacao
        Me.Marca = Marca
        Me.Modelo = Modelo
        Me.Cor = Cor
        Me.Comprimento = Comprimento
        Me.Largura = Largura
        Me.Altura = Altura
        Me.ValorTotal = ValorTotal
        Me.NumRendas = NumRendas
        Me.ValorRendas = ValorRendas
        Me.DataInicio = DataInicio
        Me.DataTermo = DataTermo
        Me.ValorResidual = ValorResidual
        Me.OpcaoCompra = OpcaoCompra
        Me.EconomiaOrcamental = EconomiaOrcamental
        Me.Patrimonial = Patrimonial
        Me.Funcional = Funcional
        Me.AlteracaoPatrimoniaisTipo = AlteracaoPatrimoniaisTipo
        Me.AlteracaoPatrimoniaisValor = AlteracaoPatrimoniaisValor
        Me.AlteracaoPatrimoniaisVidaUtil = AlteracaoPatrimoniaisVidaUtil
        Me.AlteracaoPatrimoniaisMesAno = AlteracaoPatrimoniaisMesAno
        Me.TipoAbate = TipoAbate
        Me.AmortizacaoAcumuladaAbate = AmortizacaoAcumuladaAbate
        Me.ClassificacaoReceitaAbate = ClassificacaoReceitaAbate
        Me.DataLancamentoAbate = DataLancamentoAbate
        Me.ObservacoesEspeciais = ObservacoesEspeciais

        Me.Edificio = Edificio
        Me.Piso = Piso
        Me.Sala = Sala
        Me.NFatura = NFatura
    End Sub

End Class


''' <summary>
''' Pairs a location with its responsible person, holding both keys and display names. Nothing is
''' validated, so a zero key or empty name is stored as given.
''' </summary>
Public Class LocalEResponsavel
    ''' <summary>
    ''' The names and the integer keys are stored side by side, and the class never checks that a
    ''' name belongs to its key.
    ''' </summary>
    Public Property NomeLocal As String
    Public Property Pk_Local As Integer
    Public Property NomeResponsavel As String
    Public Property Fk_Responsavel As Integer

    ''' <summary>
    ''' Arguments alternate String, Integer, String, Integer. Swapping the two names or the two keys
    ''' still compiles and stores each in the other's field. As above, Me is needed because each
    ''' parameter shadows its property.
    ''' </summary>
    Public Sub New(NomeLocal As String, Pk_Local As Integer, NomeResponsavel As String, Fk_Responsavel As Integer)
        Me.NomeLocal = NomeLocal
        Me.Pk_Local = Pk_Local
        Me.NomeResponsavel = NomeResponsavel
        Me.Fk_Responsavel = Fk_Responsavel
    End Sub

End Class

End Namespace
