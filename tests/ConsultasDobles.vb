Imports Calcular_Ciclo_Periodo

''' <summary>
''' Stands in for the three I*Query classes under the status rules: records each write the
''' services ask for and answers as the test sets it.
''' </summary>
Friend Class ConsultasDobles
    Implements IEstatusAlumnosQuery, IBajaReglamentariaQuery, IAlumnosBajasQuery

    ''' <summary>
    ''' Each write method appends one short label here, in call order, so a test can compare the
    ''' whole sequence with an array such as {"3erOrdinario 0", "EliminaReporte"}; the field is
    ''' ReadOnly but the list keeps growing across every call on one instance.
    ''' </summary>
    Friend ReadOnly Escrituras As New List(Of String)
    ''' <summary>
    ''' InscripcionesAlumnos returns this list itself, whatever cycle or set of dropped subjects it
    ''' is given; a test adds subject codes before processing, as the 015 test adds 10.
    ''' </summary>
    Friend Inscripciones As New List(Of Integer)
    ''' <summary>
    ''' When set, Actualiza3erOrdinario throws before it records anything, so a test can see how the
    ''' caller reports a failing query.
    ''' </summary>
    Friend Falla As Boolean

    ''' <summary>
    ''' The rule tests hand each Alumno straight to the services, so this search answers Nothing
    ''' whatever the filters.
    ''' </summary>
    Function BuscarAlumnos(cicloEscolar As CicloEscolar, claveUnica As String, carrera As String, plan As Short?, generacion As Short?, areaEspecializacion As Short?) As List(Of Alumno) Implements IEstatusAlumnosQuery.BuscarAlumnos
        Return Nothing
    End Function

    ''' <summary>
    ''' The status is recorded by its enum member name, for example "Estatus BAJA_TEMPORALL".
    ''' </summary>
    Function ActualizaEdoAlumnosCarreras(alumno As Alumno) As Boolean Implements IEstatusAlumnosQuery.ActualizaEdoAlumnosCarreras
        Return Escribe($"Estatus {alumno.NuevoEstatus}")
    End Function

    Function InsertaReporteBaja(claveUnica As String, reporteBaja As ReporteBaja) As Boolean Implements IBajaReglamentariaQuery.InsertaReporteBaja
        ' Only the report's Mensaje is kept, so tests match the rule's text after "Reporte ".
        Return Escribe("Reporte " & reporteBaja.Mensaje)
    End Function

    Function EliminaReporteBaja(claveUnica As String) As Boolean Implements IBajaReglamentariaQuery.EliminaReporteBaja
        Return Escribe("EliminaReporte")
    End Function

    Function ConsultaReporteBaja(claveUnica As String, reporteBaja As ReporteBaja) As Boolean Implements IBajaReglamentariaQuery.ConsultaReporteBaja
        ' Answers False and records nothing, so whatever the caller does with this answer leaves
        ' no entry in Escrituras.
        Return False
    End Function

    Function Actualiza3erOrdinario(alumno As Alumno, valor As Short) As Object Implements IBajaReglamentariaQuery.Actualiza3erOrdinario
        ' ReglasTests expects the caller to turn this exception into an
        ' ErrorEstatusAlumnoException with its own message.
        If Falla Then Throw New InvalidOperationException("sin conexión")
        ' The tests expect valor 1 only when the workshop rule dismisses the student, and 0 in
        ' every other case they build.
        Return Escribe($"3erOrdinario {valor}")
    End Function

    Function InsertarAlumnosMateriaUnica(alumno As Alumno, materia As Integer) As Boolean Implements IBajaReglamentariaQuery.InsertarAlumnosMateriaUnica
        Return Escribe($"MateriaUnica {materia}")
    End Function

    Function InscripcionesAlumnos(alumno As Alumno, cicloEscolar As CicloEscolar, lMateriasBaja As HashSet(Of Integer)) As List(Of Integer) Implements IBajaReglamentariaQuery.InscripcionesAlumnos
        Return Inscripciones
    End Function

    Function InsertaAlumnosBajas(alumno As Alumno, cicloEscolar As CicloEscolar, estatus As ESTATUSS) As Boolean Implements IAlumnosBajasQuery.InsertaAlumnosBajas
        ' The drop status is recorded by name, so "InsertaBaja INSCRITO_CONDICIONADO" or
        ' "EliminaBaja INSCRITO_NO_MATERIAS" shows which drop record was touched.
        Return Escribe($"InsertaBaja {estatus}")
    End Function

    Function EliminarAlumnosBajas(alumno As Alumno, estatus As ESTATUSS) As Boolean Implements IAlumnosBajasQuery.EliminarAlumnosBajas
        Return Escribe($"EliminaBaja {estatus}")
    End Function

    Private Function Escribe(escritura As String) As Boolean
        ' Every write answers True, so the services never see a failed write and take their
        ' success path.
        Escrituras.Add(escritura)
        Return True
    End Function
End Class

''' <summary>
''' Builders for the rule tests: every value that is not passed comes from a default, so each test
''' names only what it varies.
''' </summary>
Friend Module Construye
    ''' <summary>
    ''' A student of a plan that counts subjects (modalidad 2) with 40 required, 300 required
    ''' credits, and 3 regularizations allowed in a subject and 3 in the plan.
    ''' </summary>
    Friend Function UnAlumno(Optional estatus As ESTATUSS = ESTATUSS.INSCRITO, Optional movilidad As Boolean = False,
                             Optional inscripciones As Boolean = False, Optional pago As Boolean = False,
                             Optional reprobadas As Short = 0, Optional materias As Short = 10, Optional creditos As Short = 0,
                             Optional titulado As Boolean = False, Optional modalidad As Short = 2,
                             Optional materiasPlan As Short = 40, Optional creditosPlan As Short = 300) As Alumno
        ' modalidad, materiasPlan and creditosPlan go in as the fifth, sixth and eighth arguments;
        ' the closing 3, 3 are the regularization limits that the summary names.
        Dim plan As New PlanEstudio(New Carrera("101", "Arquitectura"), 2013, "L", 0, modalidad, materiasPlan, 0, creditosPlan, 0, 3, 3)
        ' Every student built here has key 100001 and generation 2024; materias and creditos fill
        ' AvanceAlumno, which PlanCompletado compares with the plan's 40 subjects and 300 credits.
        Return New Alumno("100001", "Ana Pérez", plan, 2024, estatus, movilidad, inscripciones, reprobadas,
                          New AvanceAlumno(materias, 0, creditos, 0, titulado), pago)
    End Function

    ''' <summary>
    ''' One failed attempt at a subject: tipo 1 is an ordinary, 4 a regularization.
    ''' </summary>
    Friend Function Registro(materia As Integer, tipo As Short, Optional calificacion As String = "5", Optional modalidadSd As Short = 0,
                             Optional examenes As Short = 3, Optional permiteRegularizacion As Boolean = True) As RegistroKardex
        ' Every record shares cycle 2025-2026, state R and today's date, so only the passed
        ' materia, tipo, calificacion, modalidadSd, examenes and permiteRegularizacion differ
        ' between records.
        Return New RegistroKardex(materia, "Materia " & materia, "2025-2026", "1", tipo, calificacion, "R", "1", modalidadSd,
                                  Date.Today, examenes, permiteRegularizacion)
    End Function
End Module
