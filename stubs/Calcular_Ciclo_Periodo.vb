' Stand-in for the Calcular_Ciclo_Periodo library, which no registry serves: works out a school
' cycle and its period from a date alone, where the real library reads the school's calendar.
Namespace Calcular_Ciclo_Periodo

    Public Class CicloEscolar
        ''' <summary>The school year, such as "2026-2027".</summary>
        Public Property Ciclo As String
        ''' <summary>The period within the school year, from 1.</summary>
        Public Property Periodo As Integer

        Public Overrides Function ToString() As String
            Return $"{Ciclo} / {Periodo}"
        End Function
    End Class

    Public Class CiclosEscolaresResult
        Public Property CicloEscolarActual As CicloEscolar
        Public Property CicloEscolarAnterior As CicloEscolar
    End Class

    Public Class CiclosEscolaresFacade

        ''' <summary>
        ''' The stand-in reads no calendar, so the connection string is not used.
        ''' </summary>
        Public Sub New(connectionString As String)
        End Sub

        ''' <summary>
        ''' The period that holds fecha and the one before it. mesesPorPeriodo is how many months a
        ''' period lasts (6: two periods a year). A school year runs from August to July, or from
        ''' January to December when cicloCalendario is True.
        ''' </summary>
        Public Function GetCicloEscolarActualYAnterior(mesesPorPeriodo As Integer, fecha As Date, cicloCalendario As Boolean) As CiclosEscolaresResult
            Dim inicio = fecha.AddMonths(If(cicloCalendario, 0, -7))
            Dim actual = Ciclo(inicio.Year, (inicio.Month - 1) \ mesesPorPeriodo + 1, cicloCalendario)
            Dim anterior = If(actual.Periodo > 1,
                Ciclo(inicio.Year, actual.Periodo - 1, cicloCalendario),
                Ciclo(inicio.Year - 1, 12 \ mesesPorPeriodo, cicloCalendario))
            Return New CiclosEscolaresResult With {.CicloEscolarActual = actual, .CicloEscolarAnterior = anterior}
        End Function

        Private Shared Function Ciclo(anio As Integer, periodo As Integer, cicloCalendario As Boolean) As CicloEscolar
            Return New CicloEscolar With {
                .Ciclo = If(cicloCalendario, CStr(anio), $"{anio}-{anio + 1}"),
                .Periodo = periodo}
        End Function
    End Class

End Namespace
