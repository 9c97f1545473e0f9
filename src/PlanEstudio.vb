' Holds the fixed description of a career's study plan: plan number, grade key, specialization
' area, modality, subject and credit counts, and regularization limits. Every value is set once in
' the constructor and is read-only afterwards, and the counts and modality are visible only inside
' the assembly.
Imports Calcular_Ciclo_Periodo
Class PlanEstudio
    Public ReadOnly Property Carrera As Carrera
    Public ReadOnly Property Plan As Integer
    Public ReadOnly Property ClaveGrado As String
    Public ReadOnly Property AreaEspecializacion As Integer
    Friend ReadOnly Property IdModalidadPlan As Enumeradores.MODALIDAD_PLAN
    Friend ReadOnly Property MateriasOptativas As Short
    Friend ReadOnly Property MateriasObligatorias As Short
    Friend ReadOnly Property CreditosOptativos As Short
    Friend ReadOnly Property CreditosObligatorios As Short
    Friend ReadOnly Property RegularizacionesPlan As Short
    Friend ReadOnly Property RegularizacionesMateria As Short
    Public Sub New(carrera As Carrera, plan As Integer, ClaveGrado As String, claveAreaEspecializacion As Integer,
                   IdModalidadPlan As Enumeradores.MODALIDAD_PLAN, MateriasObligatorias As Short, MateriasOptativas As Short, CreditosObligatorios As Short,
                    CreditosOptativos As Short, regularizacionesPlan As Short, regularizacionesMateria As Short)
        Me.Carrera = carrera
        Me.Plan = plan
        Me.ClaveGrado = ClaveGrado
        ' The constructor argument claveAreaEspecializacion is stored under the shorter property
        ' name AreaEspecializacion.
        Me.AreaEspecializacion = claveAreaEspecializacion
        Me.IdModalidadPlan = IdModalidadPlan
        ' The constructor takes required counts before optional ones, which is the reverse of the
        ' property declarations, so callers must follow the parameter order to avoid swapping the
        ' two values.
        Me.MateriasObligatorias = MateriasObligatorias
        Me.MateriasOptativas = MateriasOptativas
        Me.CreditosObligatorios = CreditosObligatorios
        Me.CreditosOptativos = CreditosOptativos
        Me.RegularizacionesPlan = regularizacionesPlan
        Me.RegularizacionesMateria = regularizacionesMateria
    End Sub
End Class
