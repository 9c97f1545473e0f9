' Gives each derived repository one ConsultorSQL built from its connection string.
Imports SqlHelper

Public MustInherit Class SqlRepositoryBase

    Protected ReadOnly _consultor As ConsultorSQL

    Protected Sub New(connectionString As String)
        _consultor = New ConsultorSQL(connectionString)
    End Sub

End Class
