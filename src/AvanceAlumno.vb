''' <summary>
''' Holds a student's progress as counts of mandatory and optional subjects and credits, plus a
''' graduated flag; Alumno.PlanCompletado checks these against the plan's requirements, comparing
''' credits only under the credit modality.
''' </summary>
Friend Class AvanceAlumno

    Friend ReadOnly Property MateriasObligatorias As Short

    Friend ReadOnly Property MateriasOptativas As Short

    Friend ReadOnly Property CreditosObligatorios As Short

    Friend ReadOnly Property CreditosOptativos As Short

    Friend ReadOnly Property Titulado As Boolean

    ''' <summary>
    ''' Leaves every count at zero and Titulado False.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(materiasObligatorias As Short, materiasOptativas As Short, creditosObligatorios As Short, creditosOptativos As Short, titulado As Boolean)
        _MateriasObligatorias = materiasObligatorias
        _MateriasOptativas = materiasOptativas
        _CreditosObligatorios = creditosObligatorios
        _CreditosOptativos = creditosOptativos
        _Titulado = titulado
    End Sub
End Class
