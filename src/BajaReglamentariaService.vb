' Decides whether a student falls under a regulatory dismissal ("baja reglamentaria") by deriving
' sets of subject keys from the student's kardex records and testing five rules in a fixed order.
' The first rule that yields subjects stores a report through the query object and ends the check
' with True. If no rule yields subjects, any earlier report is deleted and the result is False.
' The faculty string passed to the constructor changes which ordinary exams are counted and how
' the last rule is recorded.
Imports Calcular_Ciclo_Periodo

#Region "Implementación del servicio"


Friend Class BajaReglamentariaService
    Implements IBajaReglamentariaService

    ''' <summary>
    ''' Compared with FacultadesHelper constants: DERECHO narrows which ordinary exams count, and
    ''' HABITAT changes what the last rule records.
    ''' </summary>
    Private ReadOnly _facultad As String
    Private ReadOnly _query As IBajaReglamentariaQuery
    Private ReadOnly _alumnosBajasService As IAlumnosBajasService

    Public Sub New(query As IBajaReglamentariaQuery, alumnosBajasService As IAlumnosBajasService, facultad As String)
        _query = query
        _alumnosBajasService = alumnosBajasService
        _facultad = facultad
    End Sub

    ''' <summary>
    ''' Rule order matters: a student who matches several rules gets only the first rule's report.
    ''' Any exception, including ones raised by the query layer, is rethrown as
    ''' ErrorEstatusAlumnoException and the original exception is not attached.
    ''' </summary>
    Friend Function ValidarCondicionesBajaReglamentaria(alumno As Alumno, cicloEscolar As CicloEscolar) As Boolean Implements IBajaReglamentariaService.ValidarCondicionesBajaReglamentaria
        Try

            Dim lAprobadas = GetAprobadas(alumno.Kardex)
            Dim lOrdinarios = GetOrdinarios(alumno.Kardex)
            ' A limit of 1 keeps subjects with two or more ordinary attempts. A limit of 2 keeps
            ' subjects with three or more. For example, the attempts 10,10,10,20,20 give {10,20}
            ' and {10}.
            Dim lSegundoOrdinario = GetOrdinariosExcedenLimite(lOrdinarios, 1)
            Dim lTercerOrdinario = GetOrdinariosExcedenLimite(lOrdinarios, 2)
            Dim lRegularizaciones = GetRegularizaciones(alumno.Kardex, lTercerOrdinario)
            Dim lMateriasUnicas As HashSet(Of Integer) = GetMateriasUnicas(alumno.Kardex, lSegundoOrdinario)

            ' This runs before any rule is tested, so the third-attempt count is stored even when
            ' the student has no dismissal.
            Actualiza3erOrdinario(alumno, lTercerOrdinario)

            Dim lMateriaBajas = BajaExcedeRegularizacionesMateria(lRegularizaciones, lSegundoOrdinario, lAprobadas, alumno.PlanEstudio.RegularizacionesMateria)
            If EvaluarBaja(alumno, lMateriaBajas, $"Tiene mas {alumno.PlanEstudio.RegularizacionesMateria} o más regus en una materia, la materia reprobada y cursada 2 veces. (sin ser taller)") Then Return True

            lMateriaBajas = BajaExcedeRegularizacionesPlan(lRegularizaciones, lAprobadas, alumno.PlanEstudio.RegularizacionesPlan)
            If EvaluarBaja(alumno, lMateriaBajas, $"más {alumno.PlanEstudio.RegularizacionesPlan} o más regus, y al menos una materia está reprobada en segunda oportunidad") Then Return True

            lMateriaBajas = BajaMateriasSinReguReprobadasTresOMas(lTercerOrdinario, lAprobadas, alumno.Kardex)
            If EvaluarBaja(alumno, lMateriaBajas, "Tiene 3 ordinarios o más en una materia, está reprobada, y es taller") Then Return True

            lMateriaBajas = BajaMateriasDosSD(lAprobadas, alumno.Kardex)
            If EvaluarBaja(alumno, lMateriaBajas, "Tiene materias con 2 SD") Then Return True

            lMateriaBajas = BajaMateriasUnExamenReprobadaDosOMas(lSegundoOrdinario, lAprobadas, alumno.Kardex)
            If EvaluarBajaReprobadaDosVeces(alumno, cicloEscolar, lMateriasUnicas, lMateriaBajas, "Tiene materias de 1 examen reprobada 2 veces") Then Return True


            'No tiene baja, se elimina registros anteriores si hay
            _query.EliminaReporteBaja(alumno.ClaveUnica)
            Return False

        Catch ex As Exception
            Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, "No se pudo validar si el alumno tiene baja reglamentaria.")
        End Try

    End Function


    ''' <summary>
    ''' Stores how many distinct subjects reached a third ordinary attempt. The count is narrowed to
    ''' Short.
    ''' </summary>
    Private Sub Actualiza3erOrdinario(alumno As Alumno, lTercerOrdinario As HashSet(Of Integer))
        _query.Actualiza3erOrdinario(alumno, CShort(lTercerOrdinario.Count))
    End Sub

    ''' <summary>
    ''' An empty set means the rule did not apply, and nothing is written.
    ''' </summary>
    Private Function EvaluarBaja(alumno As Alumno, materiasBaja As HashSet(Of Integer), mensaje As String) As Boolean
        If Not materiasBaja.Any() Then Return False
        Dim reportebaja = GenerarReporte(alumno.Kardex, materiasBaja, mensaje)
        _query.InsertaReporteBaja(alumno.ClaveUnica, reportebaja)
        Return True
    End Function

    ''' <summary>
    ''' For HABITAT this records single-subject entries and returns False, so the caller then
    ''' deletes any earlier report. Other faculties store the report and stop with True. The
    ''' conditional enrollment insert happens in both cases.
    ''' </summary>
    Private Function EvaluarBajaReprobadaDosVeces(alumno As Alumno, cicloEscolar As CicloEscolar, lMateriasUnicas As HashSet(Of Integer), lMateriasBaja As HashSet(Of Integer), mensaje As String) As Boolean
        If lMateriasBaja.Any Then

            ' The student is enrolled as conditional only when every flagged subject appears in
            ' the enrollments returned for the cycle.
            If ValidaSolicitudTercerIntento(alumno, cicloEscolar, lMateriasBaja) Then
                _alumnosBajasService.InsertaAlumnosBajas(alumno, cicloEscolar, Enumeradores.ESTATUSS.INSCRITO_CONDICIONADO)
            End If

            'Validacion para materia unica
            If _facultad = FacultadesHelper.HABITAT Then
                InsertarAlumnosMateriaUnica(alumno, lMateriasUnicas)
            Else
                Dim reportebaja = GenerarReporte(alumno.Kardex, lMateriasBaja, mensaje)
                _query.InsertaReporteBaja(alumno.ClaveUnica, reportebaja)
                Return True
            End If

        End If

        Return False
    End Function

    ''' <summary>
    ''' Adds one MateriaReporte for each kardex row of a flagged subject. A subject with three rows
    ''' therefore contributes three candidate entries to the set.
    ''' </summary>
    Private Function GenerarReporte(kardex As List(Of RegistroKardex), materias As HashSet(Of Integer), mensaje As String) As ReporteBaja

        Dim result = New HashSet(Of MateriaReporte)(
             kardex.Where(Function(m) materias.Contains(m.ClaveMateria)).Select(Function(m) New MateriaReporte(m.ClaveMateria, m.Nombre, m.FechaActa)).ToList())

        Return New ReporteBaja(mensaje, result)
    End Function

    Private Function GetAprobadas(kardex As List(Of RegistroKardex)) As HashSet(Of Integer)
        Return New HashSet(Of Integer)(
                 (From kardexI In kardex
                  Where kardexI.Aprobada
                  Select kardexI.ClaveMateria).Distinct())
    End Function

    Private Function GetOrdinarios(kardex As List(Of RegistroKardex)) As List(Of Integer)
        ' Only ordinary exams (type 1) are counted. For DERECHO, only those with modality 4 are
        ' counted. The list keeps one entry per attempt, which the counting steps depend on.
        Return (From kardexI In kardex
                Where kardexI.ClaveTipoExamen = 1 AndAlso (_facultad <> FacultadesHelper.DERECHO OrElse kardexI.IdModalidadSd = 4)
                Select kardexI.ClaveMateria).ToList()
    End Function

    Private Function GetOrdinariosExcedenLimite(lOrdinarios As List(Of Integer), limiteOrdinarios As Short) As HashSet(Of Integer)
        Return New HashSet(Of Integer)(
                From o In lOrdinarios
                Group By o Into g = Group
                Where g.Count > limiteOrdinarios
                Select o)
    End Function

    ''' <summary>
    ''' Returns type-3 exam records for subjects already at a second ordinary attempt. These are
    ''' used only by the HABITAT branch.
    ''' </summary>
    Private Function GetMateriasUnicas(kardex As List(Of RegistroKardex), lSegundoOrdinario As HashSet(Of Integer)) As HashSet(Of Integer)
        Return New HashSet(Of Integer)(
                From kardexI In kardex
                Where kardexI.ClaveTipoExamen = 3 AndAlso lSegundoOrdinario.Contains(kardexI.ClaveMateria)
                Select kardexI.ClaveMateria)
    End Function

    ''' <summary>
    ''' Each subject with three or more ordinary attempts is appended once, so that attempt counts
    ''' as one extra regularization. For example, one presented regularization of subject 10 plus a
    ''' third ordinary gives subject 10 a count of 2. Regularizations not presented are ignored.
    ''' </summary>
    Private Function GetRegularizaciones(kardex As List(Of RegistroKardex), lTercerOrdinario As IEnumerable(Of Integer)) As List(Of Integer)
        Dim regularizaciones As IEnumerable(Of Integer) = (From kardexI In kardex
                                                           Where (kardexI.ClaveTipoExamen = 4 AndAlso kardexI.PresentoExamen)
                                                           Select kardexI.ClaveMateria)

        Return regularizaciones.Concat(lTercerOrdinario).ToList()
    End Function

    ''' <summary>
    ''' A subject is flagged when its regularization count reaches the plan's per-subject limit
    ''' (&gt;=, not &gt;), it has a second ordinary attempt, and it is not approved.
    ''' </summary>
    Private Function BajaExcedeRegularizacionesMateria(lRegularizaciones As List(Of Integer), lSegundoOrdinario As HashSet(Of Integer), lAprobadas As HashSet(Of Integer), regularizacionesMateria As Short) As HashSet(Of Integer)
        Return New HashSet(Of Integer)(
            (From regularizacion In lRegularizaciones
            Group By regularizacion Into g = Group
            Where g.Count >= regularizacionesMateria
            Select regularizacion).Where(Function(m) lSegundoOrdinario.Contains(m) AndAlso Not lAprobadas.Contains(m)))
    End Function

    Private Function BajaExcedeRegularizacionesPlan(lRegularizaciones As List(Of Integer), lAprobadas As HashSet(Of Integer), regularizacionesPlan As Short) As HashSet(Of Integer)
        Dim materiasBaja = New HashSet(Of Integer)()

        If lRegularizaciones Is Nothing OrElse lAprobadas Is Nothing Then Return New HashSet(Of Integer)()

        ' The total is strict (>). Once any subject in the list is unapproved, every listed
        ' subject is flagged, including approved ones. For example, with limit 3 and list
        ' 10,20,20,30 where 30 is unapproved, 4 > 3 flags {10,20,30}.
        If lRegularizaciones.Count > regularizacionesPlan AndAlso lRegularizaciones.Any(Function(regularizacion) Not lAprobadas.Contains(regularizacion)) Then
            materiasBaja = New HashSet(Of Integer)(lRegularizaciones)
        End If

        Return materiasBaja
    End Function

    Private Function BajaMateriasSinReguReprobadasTresOMas(lTercerOrdinario As HashSet(Of Integer), lAprobadas As HashSet(Of Integer), kardex As List(Of RegistroKardex)) As HashSet(Of Integer)

        ' A subject is flagged if any one of its kardex rows disallows regularization, even when
        ' other rows of that subject allow it.
        If lTercerOrdinario Is Nothing OrElse lAprobadas Is Nothing OrElse kardex Is Nothing Then Return New HashSet(Of Integer)()

        Return New HashSet(Of Integer)(
            (From kardexI In kardex
            Where lTercerOrdinario.Contains(kardexI.ClaveMateria) AndAlso
                  Not lAprobadas.Contains(kardexI.ClaveMateria) AndAlso
                  Not kardexI.PermiteRegularizacion
            Select kardexI.ClaveMateria).Distinct())
    End Function

    ''' <summary>
    ''' Targets subjects whose kardex row allows a single exam, have a second ordinary attempt, and
    ''' are still unapproved.
    ''' </summary>
    Private Function BajaMateriasUnExamenReprobadaDosOMas(lSegundoOrdinario As HashSet(Of Integer), lAprobadas As HashSet(Of Integer), kardex As List(Of RegistroKardex)) As HashSet(Of Integer)
        If lSegundoOrdinario Is Nothing OrElse lAprobadas Is Nothing OrElse kardex Is Nothing Then
            Return New HashSet(Of Integer)()
        Else
            Return New HashSet(Of Integer)((From kardexI In kardex
                                           Where kardexI.ExamenesPermitidos = 1 AndAlso lSegundoOrdinario.Contains(kardexI.ClaveMateria) AndAlso Not lAprobadas.Contains(kardexI.ClaveMateria)
                                           Select kardexI.ClaveMateria).Distinct())
        End If


    End Function

    ''' <summary>
    ''' Counts kardex rows, not distinct attempts. Two unapproved type-1 rows with SinDerecho set
    ''' and modality 5 flag the subject.
    ''' </summary>
    Private Function BajaMateriasDosSD(lAprobadas As HashSet(Of Integer), kardex As List(Of RegistroKardex)) As HashSet(Of Integer)

        If lAprobadas Is Nothing OrElse kardex Is Nothing Then
            Return New HashSet(Of Integer)()
        Else
            Return New HashSet(Of Integer)(From kardexI In kardex
                                               Where kardexI.SinDerecho AndAlso
                                                     kardexI.ClaveTipoExamen = 1 AndAlso
                                                     kardexI.IdModalidadSd = 5 AndAlso
                                                     Not lAprobadas.Contains(kardexI.ClaveMateria)
                                               Group kardexI By kardexI.ClaveMateria Into g = Group
                                               Where g.Count >= 2
                                               Select ClaveMateria)
        End If

    End Function


    ''' <summary>
    ''' An empty set would give True under All, but the caller calls this only when the set is not
    ''' empty.
    ''' </summary>
    Private Function ValidaSolicitudTercerIntento(alumno As Alumno, cicloEscolar As CicloEscolar, lMateriasBaja As HashSet(Of Integer)) As Boolean
        Dim lInscripciones As List(Of Integer) = _query.InscripcionesAlumnos(alumno, cicloEscolar, lMateriasBaja)
        Return lMateriasBaja.All(Function(m) lInscripciones.Contains(m))
    End Function

    ''' <summary>
    ''' Stops at the first insert reported as failed and throws. Entries already inserted in this
    ''' loop are not undone here.
    ''' </summary>
    Private Sub InsertarAlumnosMateriaUnica(alumno As Alumno, lMateriasUnicas As HashSet(Of Integer))

        For Each item In lMateriasUnicas
            If Not _query.InsertarAlumnosMateriaUnica(alumno, item) Then
                Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, "No se pudieron insertar los registros de materia única.")
            End If
        Next

    End Sub

End Class

#End Region
