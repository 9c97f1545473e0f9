' Holds one kardex row: one subject result for a student in a given school cycle and period,
' filled from the columns named by MapFrom.
Imports MiniMapper

Friend Class RegistroKardexDTO
    <MapFrom("clave_unica")>
    Public Property ClaveUnica As Long
    ''' <summary>
    ''' Career and plan come from cve_ columns here, not the clave_ names used in the other DTOs, so
    ''' each attribute must match this query's own column names.
    ''' </summary>
    <MapFrom("cve_carrera")>
    Public Property Carrera As String
    <MapFrom("cve_plan_estudios")>
    Public Property Plan As Short
    <MapFrom("generacion")>
    Public Property Generacion As Short
    <MapFrom("clave_materia")>
    Public Property ClaveMateria As Integer
    <MapFrom("nombre_materia")>
    Public Property Nombre As String
    <MapFrom("clave_ciclo_escolar")>
    Public Property Ciclo As String
    <MapFrom("periodo")>
    Public Property Periodo As String
    <MapFrom("clave_tipo_examen")>
    Public Property ClaveTipoExamen As Short
    ''' <summary>
    ''' The grade is held as text, not as a number.
    ''' </summary>
    <MapFrom("calificacion")>
    Public Property Calificacion As String
    <MapFrom("fecha_acta")>
    Public Property FechaActa As Date
    <MapFrom("estado_materia")>
    Public Property EstadoMateria As String
    <MapFrom("numero_oportunidad")>
    Public Property NumeroOportunidad As Short
    <MapFrom("id_modalidad_sd")>
    Public Property IdModalidadSd As Short
    <MapFrom("examenes_permitidos")>
    Public Property ExamenesPermitidos As Short
    <MapFrom("permite_regularizacion")>
    Public Property PermiteRegularizacion As Boolean
End Class
