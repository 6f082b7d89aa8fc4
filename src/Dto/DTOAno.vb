' Carries one year record: a key, the year number, a log reference held as text, and a locked
' flag. The empty constructor leaves the defaults (0, 0, Nothing, False) to be filled through the
' properties.
Namespace Dto
    Public Class DTOAno
        Dim _Pk_Ano As Integer
        Dim _Ano As Integer
        Dim _Fk_AnoLog As String
        Dim _Bloqueado As Boolean

        Public Property Pk_Ano As Integer
            Get
                Return _Pk_Ano
            End Get
            Set(ByVal Value As Integer)
                _Pk_Ano = Value
            End Set
        End Property

        Public Property Ano As Integer
            Get
                Return _Ano
            End Get
            Set(ByVal Value As Integer)
                _Ano = Value
            End Set
        End Property


        Public Property Fk_AnoLog As String
            Get
                Return _Fk_AnoLog
            End Get
            Set(ByVal Value As String)
                _Fk_AnoLog = Value
            End Set
        End Property

        Public Property Bloqueado As Boolean
            Get
                Return _Bloqueado
            End Get
            Set(ByVal Value As Boolean)
                _Bloqueado = Value
            End Set
        End Property


        Sub New()

        End Sub

        ''' <summary>
        ''' Assigns through the properties, with IdAno going to Pk_Ano and FkAnoLog to Fk_AnoLog.
        ''' </summary>
        Sub New(IdAno As Integer, Ano As Integer, FkAnoLog As String, Bloqueado As Boolean)
            Me.Pk_Ano = IdAno
            Me.Ano = Ano
            Me.Fk_AnoLog = FkAnoLog
            Me.Bloqueado = Bloqueado
        End Sub

    End Class
End Namespace
