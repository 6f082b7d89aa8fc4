' Static entry point that hands out SubSonic query builders bound to the Inventario provider.
' Every builder method delegates to Repository, which returns an assigned repository if one was
' set and otherwise a new SubSonicRepository over the shared provider.
Imports System
Imports SubSonic
Imports SubSonic.Utilities

' ReSharper disable CheckNamespace
Namespace DAL
' ReSharper restore CheckNamespace

Public Class DB

    ''' <summary>
    ''' Looked up once, when the class is first used; every default repository is built on it.
    ''' </summary>
    Public Shared _provider As DataProvider = DataService.Providers("Inventario")

    ''' <summary>
    ''' Private so the class is only used through its shared members.
    ''' </summary>
    Private Sub New()

    End Sub

    Private Shared _repository As ISubSonicRepository
    Public Shared Property Repository() As ISubSonicRepository
        Get
            If _repository Is Nothing Then
                ' The default repository is not stored in _repository, so each read builds a fresh
                ' one.
                Return New SubSonicRepository(_provider)
            Else
                Return _repository
            End If
        End Get
        Set(ByVal value As ISubSonicRepository)
            _repository = value
        End Set
    End Property

    Public Shared Function SelectAllColumnsFrom(Of T As {RecordBase(Of T), New})() As [Select]
        Return Repository.SelectAllColumnsFrom(Of T)()
    End Function

    Public Shared Function [Select]() As [Select]
        Return Repository.Select()
    End Function
    Public Shared Function [Select](ByVal ParamArray columns() As String) As [Select]
        Return Repository.Select(columns)
    End Function
    Public Shared Function [Select](ByVal ParamArray aggregates() As Aggregate) As [Select]
        Return Repository.Select(aggregates)
    End Function
    Public Shared Function Update(Of T As {RecordBase(Of T), New})() As Update
        Return Repository.Update(Of T)()
    End Function
    Public Shared Function Insert() As Insert
        Return Repository.Insert()
    End Function
    Public Shared Function Delete() As Delete
        Return Repository.Delete()
    End Function
    Public Shared Function Query() As InlineQuery
        Return Repository.Query()
    End Function
End Class
End Namespace
