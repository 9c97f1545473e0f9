' Decides and saves each student's status for a school cycle. ObtenerAlumnos fetches students
' through the query object. ProcesarAlumno then takes each one through a fixed order: plan check,
' a default status from mobility or active enrollments, the titled and graduated checks, the
' regulatory-drop check, the drop service, and a final write. Each step may overwrite NuevoEstatus
' set by an earlier one, so the last step that assigns it wins. A plan or titling inconsistency
' raises ErrorEstatusAlumnoException and stops processing before anything is written.
Imports Calcular_Ciclo_Periodo

Class EstatusAlumnosService
    Implements IEstatusAlumnosService

    Private ReadOnly _query As IEstatusAlumnosQuery
    Private ReadOnly _bajaReglamentariaService As IBajaReglamentariaService
    Private ReadOnly _alumnosBajasService As IAlumnosBajasService
    Private ReadOnly _facultad As String

    Public Sub New(query As IEstatusAlumnosQuery, bajaReglamentariaService As IBajaReglamentariaService, alumnosBajasService As IAlumnosBajasService, facultad As String)
        _query = query
        _bajaReglamentariaService = bajaReglamentariaService
        _alumnosBajasService = alumnosBajasService
        _facultad = facultad
    End Sub

    Friend Function ObtenerAlumnos(cicloEscolar As CicloEscolar, Optional claveUnica As String = Nothing, Optional carrera As String = Nothing, Optional plan As Short? = Nothing, Optional generacion As Short? = Nothing, Optional areaEspecializacion As Short? = Nothing) As List(Of Alumno) Implements IEstatusAlumnosService.ObtenerAlumnos
        Return _query.BuscarAlumnos(cicloEscolar, claveUnica, carrera, plan, generacion, areaEspecializacion)
    End Function

    Friend Sub ProcesarAlumno(ByRef alumno As Alumno, cicloEscolar As CicloEscolar) Implements IEstatusAlumnosService.ProcesarAlumno
        ' Runs first so that a plan with no modality or no mandatory totals throws before any
        ' status is assigned or saved.
        ValidarPlanAlumno(alumno)

        'Validar Movilidad
        If alumno.EstaDeMovilidad Then
            ' Mobility takes precedence over enrollments. This is only a starting value that the
            ' checks below can replace.
            alumno.NuevoEstatus = Enumeradores.ESTATUSS.INSCRITO_MOVILIDAD
        Else
            ' Validar si el alumno tiene Inscripciones Activas.
            alumno.NuevoEstatus = If(alumno.TieneInscripciones, Enumeradores.ESTATUSS.INSCRITO, Enumeradores.ESTATUSS.BAJA_TEMPORALL)
        End If

        'Validar estatus del alumno y obtener el estatus adecuado.
        ValidaEstatusAlumno(alumno, cicloEscolar)

        'Aqui actualizo el estatus al alumno.
        ActualizaEdoAlumnosCarreras(alumno)
    End Sub

    Private Sub ValidarPlanAlumno(alumno As Alumno)
        ' Rejects any modality id not defined in MODALIDAD_PLAN. The next two checks require a
        ' nonzero mandatory total that matches the modality: a MATERIAS plan with
        ' MateriasObligatorias = 0 throws, and so does a CREDITOS plan with CreditosObligatorios =
        ' 0.
        If Not [Enum].IsDefined(GetType(Enumeradores.MODALIDAD_PLAN), alumno.PlanEstudio.IdModalidadPlan) Then
            Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, "El plan del alumno no cuenta con una modalidad.")
        End If

        If alumno.PlanEstudio.IdModalidadPlan = Enumeradores.MODALIDAD_PLAN.MATERIAS AndAlso
           alumno.PlanEstudio.MateriasObligatorias = 0 Then
            Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, "El plan del alumno no cuenta con materias obligatorias.")
        End If

        If alumno.PlanEstudio.IdModalidadPlan = Enumeradores.MODALIDAD_PLAN.CREDITOS AndAlso
           alumno.PlanEstudio.CreditosObligatorios = 0 Then
            Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, "El plan del alumno no cuenta con creditos obligatorios.")
        End If
    End Sub

    Private Sub ValidaEstatusAlumno(alumno As Alumno, cicloEscolar As CicloEscolar)

        'Validar Titulado y Egresado
        If ValidarEstatusTermino(alumno) Then
            Exit Sub
        End If

        'Validar Baja Reglamentaria.
        Dim bajaReglamentaria = ValidaBajaReglamentaria(alumno, cicloEscolar)
        ' A regulatory drop ends the checks unless the student's existing drop record is
        ' INSCRITO_CONDICIONADO. In that case the drop service still runs after
        ' BAJA_DEFINITIVA_REGLAMENTARIA has been set.
        If bajaReglamentaria AndAlso
          (alumno.Baja Is Nothing OrElse alumno.Baja.ClaveEstatus <> Enumeradores.ESTATUSS.INSCRITO_CONDICIONADO) Then
            Exit Sub
        End If

        'Validar Estatus de Baja.
        ValidarEstatusBajas(alumno, cicloEscolar)
    End Sub

    ''' <summary>
    ''' Returns True when a terminal status was set, which skips all drop checks. A titled student
    ''' must have no pending failed subjects, a completed plan and no active enrollments; otherwise
    ''' it throws rather than falling back to the graduate check. For example, a completed plan with
    ''' 0 pending failed subjects yields EGRESADO.
    ''' </summary>
    Private Function ValidarEstatusTermino(alumno As Alumno) As Boolean
        'Validar Titulado
        If alumno.Avance.Titulado Then
            If alumno.MateriasReprobadasPendientes > 0 Then
                Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, "El alumno cuenta con un exámen de titulación pero tiene materias reprobadas pendientes.")
            End If

            If Not alumno.PlanCompletado Then
                Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, "El alumno cuenta con un exámen de titulación pero no ha completado su plan.")
            End If

            If alumno.TieneInscripciones Then
                Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, "El alumno cuenta con un exámen de titulación pero tiene materias inscritas.")
            End If

            alumno.NuevoEstatus = Enumeradores.ESTATUSS.TITULADO
            Return True
        End If

        'Validar Egresado
        If alumno.PlanCompletado AndAlso
           alumno.MateriasReprobadasPendientes = 0 Then
            alumno.NuevoEstatus = Enumeradores.ESTATUSS.EGRESADO
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Delegates entirely to the drop service, which receives the student with NuevoEstatus
    ''' possibly already set. The caller ignores the returned value.
    ''' </summary>
    Private Function ValidarEstatusBajas(alumno As Alumno, cicloEscolar As CicloEscolar)
        Return _alumnosBajasService.ValidarBaja(alumno, cicloEscolar)
    End Function

    Private Function ValidaBajaReglamentaria(alumno As Alumno, cicloEscolar As CicloEscolar)
        Dim bajaReglamentaria = _bajaReglamentariaService.ValidarCondicionesBajaReglamentaria(alumno, cicloEscolar)

        ' When the rule applies, the status becomes BAJA_DEFINITIVA_REGLAMENTARIA and any
        ' INSCRITO_NO_MATERIAS drop record is removed. A null Baja makes the comparison Nothing,
        ' so no removal happens.
        If bajaReglamentaria Then
            alumno.NuevoEstatus = Enumeradores.ESTATUSS.BAJA_DEFINITIVA_REGLAMENTARIA
            If alumno.Baja?.ClaveEstatus = Enumeradores.ESTATUSS.INSCRITO_NO_MATERIAS Then
                _alumnosBajasService.EliminarAlumnosBajas(alumno, Enumeradores.ESTATUSS.INSCRITO_NO_MATERIAS)
            End If
        End If

        Return bajaReglamentaria
    End Function

    Private Function ActualizaEdoAlumnosCarreras(alumno As Alumno) As Boolean
        ' Writes through the query only when the status differs from the loaded one. When the
        ' status is unchanged, the function returns its default False.
        If alumno.EstatusOriginal = alumno.NuevoEstatus Then
        Else
            'Existe un cambio en el Estatus del Alumno.
            ActualizaEdoAlumnosCarreras = _query.ActualizaEdoAlumnosCarreras(alumno)
        End If
    End Function
End Class
