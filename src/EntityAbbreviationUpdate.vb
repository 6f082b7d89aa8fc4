''' <summary>
''' Adds the Abreviatura column to I_Entidade as Inovar update step 2015.014. Run forwards to the
''' inherited MotherRun, and ChildRun makes a single CriaCampo call.
''' </summary>
Friend Class EntityAbbreviationUpdate
    Inherits CIBEHelper
    Implements IUpdateBD

    ReadOnly Property Database As InovarMais.Core.Shared.BdItem Implements IUpdateBD.Database
        Get
            Return InovarMais.Core.Shared.BdItem.Inovar
        End Get
    End Property
    ''' <summary>
    ''' Version gives the step number, and CreatedOn gives a fixed timestamp rather than the time of
    ''' the run. Both are constants that identify this step.
    ''' </summary>
    Overrides Function Version() As String
        Return "2015.014"
    End Function
    ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2016, 7, 27, 11, 30, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub


    Overrides Sub ChildRun(pkEscola As Integer)
        ' Abbreviation is limited to 15 characters, with '' passed as the default.
        CriaCampo("Abreviatura", "I_Entidade", "VARCHAR(15)", "''")
    End Sub


End Class
