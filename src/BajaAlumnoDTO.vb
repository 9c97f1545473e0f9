' Holds one student baja row, filled from the columns named by MapFrom: the student key, career,
' plan and generation, the start and end dates of the baja, and a status code.
Imports MiniMapper

Friend Class BajaAlumnoDTO
    <MapFrom("clave_unica")>
    Public Property ClaveUnica As Long
    <MapFrom("clave_carrera")>
    Public Property Carrera As String
    <MapFrom("clave_plan_estudios")>
    Public Property Plan As Short
    <MapFrom("generacion")>
    Public Property Generacion As Short
    <MapFrom("fecha_inicio_baja")>
    Public Property FechaInicioBaja As Date
    <MapFrom("fecha_final_baja")>
    Public Property FechaFinalBaja As Date
    <MapFrom("clave_estatus")>
    Public Property ClaveEstatus As Short
End Class
