' Holds one student row as read from the database, one property per column. Each MapFrom attribute
' names the column that the MiniMapper import fills the property from. The row carries identity,
' career and plan, enrolment flags, and the earned credit and subject counts next to the plan's.
Imports MiniMapper

''' <summary>
''' Friend, so only this assembly uses it. The student key is kept as text here, while the baja and
''' kardex rows carry it as Long.
''' </summary>
Friend Class AlumnoDTO
    <MapFrom("clave_unica")>
    Public Property ClaveUnica As String
    <MapFrom("nombre")>
    Public Property Nombre As String
    <MapFrom("clave_carrera")>
    Public Property Carrera As String
    <MapFrom("nombre_carrera")>
    Public Property NombreCarrera As String
    <MapFrom("clave_plan_estudios")>
    Public Property Plan As Short
    <MapFrom("clave_area_especializacion")>
    Public Property AreaEspecializacion As Short
    <MapFrom("generacion")>
    Public Property Generacion As Short
    <MapFrom("clave_grado")>
    Public Property Grado As Char
    <MapFrom("esta_de_movilidad")>
    Public Property EstaDeMovilidad As Boolean
    <MapFrom("tiene_inscripciones")>
    Public Property TieneInscripciones As Boolean
    <MapFrom("materias_reprobadas_pendientes")>
    Public Property MateriasReprobadasPendientes As Short
    <MapFrom("clave_estatus")>
    Public Property Estatus As Short
    <MapFrom("id_modalidad_planestudios")>
    Public Property IdModalidadPlan As Short
    <MapFrom("creditos_obligatorios")>
    Public Property CreditosObligatorios As Short
    <MapFrom("creditos_optativos")>
    Public Property CreditosOptativos As Short
    ''' <summary>
    ''' The _plan columns pair with the earned counts just above: credits here, and subjects in the
    ''' next four properties.
    ''' </summary>
    <MapFrom("creditos_obligatorios_plan")>
    Public Property CreditosObligatoriosPlan As Short
    <MapFrom("creditos_optativos_plan")>
    Public Property CreditosOptativosPlan As Short
    <MapFrom("materias_obligatorias")>
    Public Property MateriasObligatorias As Short
    <MapFrom("materias_optativas")>
    Public Property MateriasOptativas As Short
    <MapFrom("materias_obligatorias_plan")>
    Public Property MateriasObligatoriasPlan As Short
    <MapFrom("materias_optativas_plan")>
    Public Property MateriasOptativasPlan As Short
    <MapFrom("regularizaciones_plan")>
    Public Property RegularizacionesPlan As Short
    <MapFrom("regularizaciones_materia")>
    Public Property RegularizacionesMateria As Short
    <MapFrom("titulado")>
    Public Property Titulado As Boolean
    <MapFrom("realizo_pago")>
    Public Property RealizoPago As Boolean
End Class
