''' <summary>
''' Builds an Alumno from a flat AlumnoDTO by first assembling its nested parts: a Carrera from the
''' career key and name, an AvanceAlumno with the student's own progress, and a PlanEstudio that
''' wraps that Carrera with the plan's required totals. These parts are then passed to the Alumno
''' constructor. MapList applies Map to each DTO, so its output has the same length and order as its
''' input.
''' </summary>
Friend NotInheritable Class AlumnoMappingProfile
    ''' <summary>
    ''' Fields ending in "Plan" feed PlanEstudio as the plan's required subjects and credits, while
    ''' the same names without the suffix feed AvanceAlumno as what the student has completed;
    ''' swapping them would mix targets with progress.
    ''' </summary>
    Public Shared Function Map(dto As AlumnoDTO) As Alumno

        'Crea las instancias de carrera
        Dim carrera As New Carrera(
                clave:=dto.Carrera,
                nombre:=dto.NombreCarrera
            )

        'Crea el avance academico del alumno
        Dim avance As New AvanceAlumno(
        materiasObligatorias:=dto.MateriasObligatorias,
        materiasOptativas:=dto.MateriasOptativas,
        creditosObligatorios:=dto.CreditosObligatorios,
        creditosOptativos:=dto.CreditosOptativos,
        titulado:=dto.Titulado)

        'Crea el plan de estudios del alumno
        Dim planEstudio As New PlanEstudio(
        carrera:=carrera,
        plan:=dto.Plan,
        ClaveGrado:=dto.Grado,
        claveAreaEspecializacion:=dto.AreaEspecializacion,
        IdModalidadPlan:=dto.IdModalidadPlan,
        MateriasObligatorias:=dto.MateriasObligatoriasPlan,
        MateriasOptativas:=dto.MateriasOptativasPlan,
        CreditosObligatorios:=dto.CreditosObligatoriosPlan,
        CreditosOptativos:=dto.CreditosOptativosPlan,
        regularizacionesPlan:=dto.RegularizacionesPlan,
        regularizacionesMateria:=dto.RegularizacionesMateria)

        ' Baja and Kardex are not set here; EstatusAlumnosQuery.ConstruirAlumnos fills them
        ' afterwards from their own queries when matching rows exist.
        Return New Alumno(
            claveUnica:=dto.ClaveUnica,
            nombre:=dto.Nombre,
            planEstudio:=planEstudio,
            generacion:=dto.Generacion,
            estatus:=dto.Estatus,
            estaDeMovilidad:=dto.EstaDeMovilidad,
            tieneInscripciones:=dto.TieneInscripciones,
            materiasReprobadasPendientes:=dto.MateriasReprobadasPendientes,
            avance:=avance,
            realizoPago:=dto.RealizoPago)
    End Function

    ''' <summary>
    ''' An empty input list gives an empty result, and a Nothing list fails at the For Each.
    ''' </summary>
    Friend Shared Function MapList(alumnoDTO As List(Of AlumnoDTO)) As List(Of Alumno)
        Dim lista As New List(Of Alumno)
        For Each item In alumnoDTO
            lista.Add(Map(item))
        Next
        Return lista
    End Function


End Class
