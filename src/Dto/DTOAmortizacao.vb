Namespace Dto
    ''' <summary>
    ''' Holds one depreciation entry. It stores values only, with no validation or calculation.
    ''' </summary>
    Public Class DTOAmortizacao
        ''' <summary>
        ''' Fields declared with Dim in a class are private, so these are reached only through the
        ''' properties below or the constructors, which write them directly; until set, numbers read
        ''' as 0, the date as its default and strings as Nothing.
        ''' </summary>
        Dim _Data As Date
        Dim _Tipo As String
        Dim _Codigo As String
        Dim _Vida As Integer
        Dim _Taxa As Double
        Dim _ValorAmortizacao As Double
        Dim _ValorLiquido As Double
        Dim _ValorBruto As Double
        ''' <summary>
        ''' These auto-properties read 0 until set, and the first constructor never sets any of
        ''' them.
        ''' </summary>
        Public Property IdInventario As Int32
        Public Property Fk_CodigoAquisicao As Int32
        Public Property Pk_amortizacao As Int32

        ''' <summary>
        ''' Each setter stores its value as given, so changing ValorBruto, ValorAmortizacao or
        ''' ValorLiquido never recomputes the others; callers must keep them consistent.
        ''' </summary>
        Public Property ValorBruto As Double
            Get
                Return _ValorBruto
            End Get

            Set(ByVal value As Double)
                _ValorBruto = value
            End Set
        End Property

        Public Property Data As Date
            Get
                Return _Data
            End Get

            Set(ByVal value As Date)
                _Data = value
            End Set
        End Property

        Public Property Tipo As String
            Get
                Return _Tipo
            End Get

            Set(ByVal value As String)
                _Tipo = value
            End Set
        End Property

        Public Property Codigo As String
            Get
                Return _Codigo
            End Get

            Set(ByVal value As String)
                _Codigo = value
            End Set
        End Property

        ''' <summary>
        ''' Neither Vida nor Taxa has a range check, so zero or negative values are stored as
        ''' passed.
        ''' </summary>
        Public Property Vida As Integer
            Get
                Return _Vida
            End Get

            Set(ByVal value As Integer)
                _Vida = value
            End Set
        End Property

        Public Property Taxa As Double
            Get
                Return _Taxa
            End Get

            Set(ByVal value As Double)
                _Taxa = value
            End Set
        End Property

        Public Property ValorAmortizacao As Double
            Get
                Return _ValorAmortizacao
            End Get

            Set(ByVal value As Double)
                _ValorAmortizacao = value
            End Set
        End Property

        Public Property ValorLiquido As Double
            Get
                Return _ValorLiquido
            End Get

            Set(ByVal value As Double)
                _ValorLiquido = value
            End Set
        End Property

        ''' <summary>
        ''' Codigo is set only by this constructor. IdInventario, Fk_CodigoAquisicao and
        ''' Pk_amortizacao stay 0, because Pk_amortizacao is assigned to itself.
        ''' </summary>
        Sub New(data As Date, Tipo As String, codigo As String, valorBruto As Double, vida As Integer, taxa As Double, valorAmortizacao As Double, valorLiquido As Double)
            _Data = data
            ' Visual Basic ignores case, so inside this constructor Tipo names the parameter, not
            ' the property; assigning the field avoids the clash.
            _Tipo = Tipo
            _Codigo = codigo
            _Vida = vida
            _Taxa = taxa
            _ValorAmortizacao = valorAmortizacao
            _ValorLiquido = valorLiquido
            ' ValorBruto is the fourth argument even though it is stored last, so callers pass it
            ' right after codigo and before vida.
            _ValorBruto = valorBruto
            Pk_amortizacao = Pk_amortizacao
        End Sub
        ''' <summary>
        ''' Codigo is not set here and stays Nothing. Fk_Inventario is stored in IdInventario, and
        ''' Fk_CodAq in Fk_CodigoAquisicao.
        ''' </summary>
        Sub New(Pk_Amortizacao As Int32, Fk_Inventario As Int32, Fk_CodAq As Int32, data As Date, Tipo As String, valorBruto As Double, vida As Integer, taxa As Double, valorAmortizacao As Double, valorLiquido As Double)
            ' The first three arguments are all Int32 and nothing checks them, so swapping
            ' Fk_Inventario and Fk_CodAq compiles and stores the wrong keys silently.
            _Data = data
            _Tipo = Tipo
            _Vida = vida
            _Taxa = taxa
            _ValorAmortizacao = valorAmortizacao
            _ValorLiquido = valorLiquido
            _ValorBruto = valorBruto
            ' Me is needed because the parameter Pk_Amortizacao has the same name as the property,
            ' ignoring case, and would otherwise hide it.
            Me.Pk_amortizacao = Pk_Amortizacao
            Me.Fk_CodigoAquisicao = Fk_CodAq
            Me.IdInventario = Fk_Inventario

        End Sub

    End Class
End Namespace
