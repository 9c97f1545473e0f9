''' <summary>
'''     Representa al alumno del cual se quiere actualizar su <see cref="ESTATUSS" />
''' </summary>
''' <remarks>Se utilza <see cref="NuevoEstatus"/> para indicarle el nuevo estatus a asignar</remarks>
Friend Class Alumno

    ''' <summary>
    '''     Clave unica del alumno
    ''' </summary>
    Friend ReadOnly Property ClaveUnica As String

    ''' <summary>
    '''     Plan de estudios del alumno
    ''' </summary>
    Friend ReadOnly Property PlanEstudio As PlanEstudio

    ''' <summary>
    '''     Nombre del alumno
    ''' </summary>
    Friend ReadOnly Property Nombre As String

    ''' <summary>
    '''     Generacion a la que pertenece
    ''' </summary>
    Friend ReadOnly Property Generacion As Short

    ''' <summary>
    '''     Indica si se encuentra en movilidad
    ''' </summary>
    Friend ReadOnly Property EstaDeMovilidad As Boolean

    ''' <summary>
    '''     Indica si tiene inscripciones
    ''' </summary>
    Friend ReadOnly Property TieneInscripciones As Boolean

    ''' <summary>
    '''     Cantidad de materias reprobadas
    ''' </summary>
    Friend ReadOnly Property MateriasReprobadasPendientes As Short

    ''' <summary>
    '''     Estatus original del alumno
    ''' </summary>
    Friend Property EstatusOriginal As ESTATUSS

    ''' <summary>
    '''     Valor al cual queremos cambiar el <see cref="ESTATUSS" />
    ''' </summary>
    Private Property _nuevoEstatus As ESTATUSS

    ''' <summary>
    '''     Avance del alumno
    ''' </summary>
    Friend Property Avance As AvanceAlumno

    ''' <summary>
    '''     Baja del alumno
    ''' </summary>
    Friend Property Baja As BajaAlumno

    ''' <summary>
    '''     Kardex del alumno
    ''' </summary>
    Friend Property Kardex As List(Of RegistroKardex)

    ''' <summary>
    '''   Indica si el alumno realizo el pago de inscripcion
    ''' </summary>
    Friend ReadOnly Property RealizoPago As Boolean

    ''' <summary>
    '''     Indica si el alumno se considera activo
    ''' </summary>
    Friend ReadOnly Property Activo As Boolean
        Get
            ' Mobility alone is enough to count as active, even with no enrolments registered.
            Return EstaDeMovilidad OrElse TieneInscripciones
        End Get
    End Property

    ''' <summary>
    ''' Lee si el plan esta completado
    ''' </summary>
    Friend ReadOnly Property PlanCompletado
        Get

            ' Credit-based plans must meet credit minimums as well as subject counts. Every other
            ' modality checks subject counts only. Avance must be assigned before this is read.
            If Me.PlanEstudio.IdModalidadPlan = MODALIDAD_PLAN.CREDITOS Then

                ' All four values must reach their plan minimum. For example, 38 optional credits
                ' against a plan minimum of 40 gives False, even when every subject count is met.
                Return Avance.CreditosOptativos >= Me.PlanEstudio.CreditosOptativos AndAlso
                Avance.CreditosObligatorios >= Me.PlanEstudio.CreditosObligatorios AndAlso
                Avance.MateriasOptativas >= Me.PlanEstudio.MateriasOptativas AndAlso
                Avance.MateriasObligatorias >= Me.PlanEstudio.MateriasObligatorias

            Else

                Return Avance.MateriasOptativas >= Me.PlanEstudio.MateriasOptativas AndAlso
                    Avance.MateriasObligatorias >= Me.PlanEstudio.MateriasObligatorias

            End If

        End Get

    End Property

    ''' <summary>
    ''' Indica si tiene registro de baja
    ''' </summary>
    Friend ReadOnly Property ExisteRegistroBaja As Boolean
        Get

            ' Only the presence of a Baja object counts here. Its dates and status are not looked
            ' at.
            Return Me.Baja IsNot Nothing

        End Get

    End Property

    ''' <summary>
    '''     Obtiene o establece el nuevo <see cref="ESTATUSS" /> del alumno
    ''' </summary>
    Friend Property NuevoEstatus As ESTATUSS
        Get

            ' This may differ from the value last assigned, because the setter can discard a
            ' change.
            Return _nuevoEstatus

        End Get
        Set(value As ESTATUSS)

            'Si es un egresado
            If EstatusOriginal = ESTATUSS.EGRESADO Then
                'Y el nuevo estatus es titulado o egresado
                If value = ESTATUSS.TITULADO OrElse value = ESTATUSS.EGRESADO Then
                    'se asigna el nuevo estatus
                    _nuevoEstatus = value
                Else
                    'En caso contrario
                    'Se deja el estatus original
                    _nuevoEstatus = EstatusOriginal
                End If
                'Si es un estatus modificable por la app
            ElseIf EstatusHelper.EsModificable(EstatusOriginal) Then
                'Se modifica normalmente
                _nuevoEstatus = value
            Else
                ' A status that is not modifiable keeps its original value. The assignment is
                ' dropped silently, with no exception, so callers must read NuevoEstatus back to
                ' learn what applies.
                _nuevoEstatus = EstatusOriginal
            End If

        End Set
    End Property

    ''' <summary>
    '''     Indica si se considera inscrito o no para que apareca en el sistema media
    ''' </summary>
    Friend ReadOnly Property Inscrito As Boolean
        Get
            ' This uses the status after the setter's rules, not EstatusOriginal.
            Return EstatusHelper.EsInscrito(Me.NuevoEstatus)
        End Get
    End Property

    ''' <summary>
    '''     Se crea un nuevo objeto de tipo <see cref="Alumno" />
    ''' </summary>
    ''' <param name="claveUnica">Clave unica del alumno</param>
    ''' <param name="nombre">Nombre del alumno</param>
    ''' <param name="planEstudio">Detalles del plan de estudios: plan/carrera</param>
    ''' <param name="generacion">Generacion a la que pertenece</param>
    ''' <param name="estatus">Estatus original del alumno</param>
    ''' <param name="estaDeMovilidad">Indica si se encuentra en movilidad</param>
    ''' <param name="tieneInscripciones">Indica si tiene inscripciones registradas</param>
    ''' <param name="materiasReprobadasPendientes">Cantidad de materias reprobadas pendientes</param>
    ''' <param name="avance">Avance del alumno</param>
    ''' <param name="realizoPago">Indica si realizo pago de inscripcion</param>
    ''' <remarks>El estatus final sera el mismo que el estatus original, a menos que se cambie con la propiedad <see cref="NuevoEstatus"/></remarks>
    Public Sub New(claveUnica As String, nombre As String, planEstudio As PlanEstudio, generacion As Short,
                   estatus As ESTATUSS, estaDeMovilidad As Boolean,
                   tieneInscripciones As Boolean, materiasReprobadasPendientes As Short, avance As AvanceAlumno, realizoPago As Boolean)

        _ClaveUnica = claveUnica
        _Nombre = nombre
        _PlanEstudio = planEstudio
        _Generacion = generacion
        ' EstatusOriginal must be set before any assignment to NuevoEstatus, because the setter
        ' decides from it. Changing EstatusOriginal later does not update _nuevoEstatus.
        EstatusOriginal = estatus
        ' This writes the backing field directly, bypassing the setter. The starting value is
        ' therefore always the original status, even when that status is not modifiable.
        _nuevoEstatus = estatus
        _EstaDeMovilidad = estaDeMovilidad
        _TieneInscripciones = tieneInscripciones
        _MateriasReprobadasPendientes = materiasReprobadasPendientes
        Me.Avance = avance
        ' Kardex starts empty rather than Nothing. Baja is left Nothing, so ExisteRegistroBaja is
        ' False until a Baja is assigned.
        Me.Kardex = New List(Of RegistroKardex)
        _RealizoPago = realizoPago

    End Sub

End Class
