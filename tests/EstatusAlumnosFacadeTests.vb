Imports System.Threading
Imports Calcular_Ciclo_Periodo
Imports Npgsql

''' <summary>
''' Jobs 3 to 7 through EstatusAlumnosFacade, as FActualizar joins it, on the students of
''' datos.sql in the stand-in escolar database.
''' </summary>
Public Class EstatusAlumnosFacadeTests
    ''' <summary>
    ''' The cycle is built by hand, not taken from CiclosEscolaresFacade, so every test runs against
    ''' 2026-2027 period 1 whatever today's date is.
    ''' </summary>
    Private ReadOnly _ciclo As New CicloEscolar With {.Ciclo = "2026-2027", .Periodo = 1}
    Private ReadOnly _facade As New EstatusAlumnosFacade(Conexion, "015")
    ''' <summary>
    ''' Filled by the handler wired in New, with one entry per ProgresoAlumnos event, in the order
    ''' the students are processed.
    ''' </summary>
    Private ReadOnly _procesados As New List(Of AlumnoResult)
    ''' <summary>
    ''' Only the last ProgresoProceso raised is kept, so assertions on the counts see them after the
    ''' final student.
    ''' </summary>
    Private _progreso As ProgresoProceso

    Public Sub New()
        ' xUnit creates a new instance for each test, so datos.sql is loaded again before every
        ' test.
        CargaDatos()
        AddHandler _facade.ProgresoAlumnos, Sub(p)
                                                _procesados.Add(p.AlumnoProcesado)
                                                _progreso = p
                                            End Sub
    End Sub

    ''' <summary>
    ''' The keys come in event order, so comparing arrays also checks the order in which the run
    ''' visits the students.
    ''' </summary>
    Private Function Procesados() As String()
        Return _procesados.Select(Function(a) a.ClaveUnica).ToArray()
    End Function

    ''' <summary>
    ''' Adds a student who failed twice the one-exam subject 401, sat its single exam (tipo 3) and
    ''' is enrolled in 401 in the given cycle.
    ''' </summary>
    Private Shared Sub AgregaAlumnoDeMateriaUnica(cicloInscripcion As String)
        ' Three INSERTs run as one script through Consulta; only the enrollment row's cycle
        ' varies, and the theory below uses it to tell an enrollment in the run's cycle from one
        ' in the cycle before.
        Consulta("INSERT INTO AlumnosCarreras (clave_unica, nombre, clave_carrera, clave_plan_estudios, generacion, clave_estatus,
                                              realizo_pago, materias_obligatorias, materias_optativas)
                  VALUES ('100007', 'Iván Mora', '101', 2013, 2022, 1, false, 12, 0);
                  INSERT INTO AlumnosInscripciones VALUES ('100007', '101', 2013, 2022, '" & cicloInscripcion & "', 1, 401, NULL);
                  INSERT INTO Kardex (clave_unica, cve_carrera, cve_plan_estudios, generacion, clave_materia, nombre_materia, clave_ciclo_escolar,
                                      periodo, clave_tipo_examen, calificacion, fecha_acta, estado_materia, examenes_permitidos)
                  VALUES ('100007', '101', 2013, 2022, 401, 'Cálculo', '2024-2025', 1, 1, '5', '2024-12-10', 'R', 1),
                         ('100007', '101', 2013, 2022, 401, 'Cálculo', '2025-2026', 1, 1, '5', '2025-12-10', 'R', 1),
                         ('100007', '101', 2013, 2022, 401, 'Cálculo', '2025-2026', 1, 3, '5', '2026-01-20', 'R', 1)")
    End Sub

    <Fact>
    Sub ElLoteEscribeLosNuevosEstatusYSigueTrasUnError()
        ' Batch overload: the only input is the cycle, with no student filter.
        _facade.ActualizaEstadoAlumnos(_ciclo)

        ' All six students of datos.sql are processed in key order, including the ones after
        ' 100003 fails.
        Assert.Equal({"100001", "100002", "100003", "100004", "100005", "100006"}, Procesados())
        Dim actuales = Estatus()
        ' The expected statuses are read back from the table in the same key order, so each
        ' position pairs a student with its new status.
        Assert.Equal({ESTATUSS.BAJA_TEMPORALL, ESTATUSS.INSCRITO_NO_MATERIAS, ESTATUSS.INSCRITO, ESTATUSS.INSCRITO,
                      ESTATUSS.EGRESADO, ESTATUSS.BAJA_DEFINITIVA_REGLAMENTARIA},
                     {"100001", "100002", "100003", "100004", "100005", "100006"}.Select(Function(c) actuales(c)).ToArray())
        ' _procesados(2) is 100003. Its plan has no modalidad, so the error travels in its result
        ' and its stored status stays INSCRITO.
        Assert.Equal("El plan del alumno no cuenta con una modalidad.", _procesados(2).ErrorMensaje)
        ' These are the counts of the last event: six to process, six done, three counted as
        ' enrolled and one error.
        Assert.Equal({6, 6, 3, 1}, {_progreso.Total, _progreso.Procesados, _progreso.Inscritos, _progreso.Errores})
        ' Besides its status, 100002 leaves a drop record in AlumnosBajas with status
        ' INSCRITO_NO_MATERIAS.
        Assert.Equal(ESTATUSS.INSCRITO_NO_MATERIAS, CType(Consulta("SELECT clave_estatus FROM AlumnosBajas WHERE clave_unica = '100002'").Rows(0)(0), ESTATUSS))
        ' Only the start of the stored report is checked: the rule-4 message that
        ' CadaReglaGuardaSuReporte also expects.
        Assert.StartsWith("Tiene materias con 2 SD", CStr(Consulta("SELECT reporte FROM ReporteBajasReglamentarias WHERE clave_unica = '100006'").Rows(0)(0)))
    End Sub

    <Fact>
    Sub UnAlumnoPorSuClaveYCiclo()
        ' The overload by key and cycle processes only 100004; 100001, which the batch moves to
        ' BAJA_TEMPORALL, keeps INSCRITO.
        _facade.ActualizaEstadoAlumnos("100004", _ciclo)

        Assert.Equal({"100004"}, Procesados())
        Assert.Equal(ESTATUSS.INSCRITO, Estatus()("100004"))
        Assert.Equal(ESTATUSS.INSCRITO, Estatus()("100001"))
    End Sub

    <Fact>
    Sub UnAlumnoPorSuCarreraDevuelveSuResultado()
        ' The overload by key, career, plan, generation and a fifth value passed as 0 returns the
        ' processed student itself.
        Dim resultado = _facade.ActualizaEstadoAlumnos("100005", "101", 2013, 2021, 0, _ciclo)

        Assert.Equal({ESTATUSS.INSCRITO, ESTATUSS.EGRESADO}, {resultado.EstatusOriginal, resultado.NuevoEstatus})
        Assert.Equal("Sofía León", resultado.Nombre)
        Assert.Equal(ESTATUSS.EGRESADO, Estatus()("100005"))
        ' An unknown key returns Nothing instead of throwing.
        Assert.Null(_facade.ActualizaEstadoAlumnos("999999", "101", 2013, 2021, 0, _ciclo))
    End Sub

    <Fact>
    Sub LaMateriaUnicaSeGuardaUnaVezYRepetirNoEsError()
        AgregaAlumnoDeMateriaUnica("2026-2027")

        _facade.ActualizaEstadoAlumnos("100007", _ciclo)
        ' A second run over the same student checks that the one-exam subject is not stored twice
        ' and that repeating gives no error.
        _facade.ActualizaEstadoAlumnos("100007", _ciclo)

        Assert.Equal({Nothing, Nothing}, _procesados.Select(Function(a) a.ErrorMensaje).ToArray())
        ' Single() fails the test if the second run added another row.
        Assert.Equal("401", CStr(Consulta("SELECT clave_materia FROM AlumnosMateriaUnica WHERE clave_unica = '100007'").Rows.Cast(Of DataRow)().Single()(0)))
    End Sub

    <Theory>
    <InlineData("2026-2027", 1)>
    <InlineData("2025-2026", 0)>
    Sub SoloLaInscripcionDelCicloEsSolicitudDeTercerIntento(cicloInscripcion As String, condicionados As Integer)
        ' An enrollment in 2026-2027 should give one INSCRITO_CONDICIONADO drop record, and an
        ' enrollment in 2025-2026 none.
        AgregaAlumnoDeMateriaUnica(cicloInscripcion)

        _facade.ActualizaEstadoAlumnos("100007", _ciclo)

        Assert.Equal(condicionados, CInt(Consulta($"SELECT count(*) FROM AlumnosBajas WHERE clave_estatus = {CInt(ESTATUSS.INSCRITO_CONDICIONADO)}").Rows(0)(0)))
    End Sub

    <Fact>
    Sub CancelarDetieneElLoteTrasElAlumnoEnCurso()
        ' This handler runs after the one added in New, so the flag is set as soon as the first
        ' student's event fires; the test expects no student after it.
        AddHandler _facade.ProgresoAlumnos, Sub(p) _facade.CancelRequested = True

        _facade.ActualizaEstadoAlumnos(_ciclo)

        Assert.Equal({"100001"}, Procesados())
        Assert.Equal(ESTATUSS.BAJA_TEMPORALL, Estatus()("100001"))
        Assert.Equal(ESTATUSS.INSCRITO, Estatus()("100002"))
    End Sub

    <Fact>
    Sub CancelarMientrasCarganLosAlumnosNoProcesaNinguno()
        Using bloqueo As New NpgsqlConnection(Conexion)
            bloqueo.Open()
            ' The open transaction keeps the table lock until Commit.
            Dim transaccion = bloqueo.BeginTransaction()
            ' LOCK TABLE with no mode takes PostgreSQL's ACCESS EXCLUSIVE lock, so even the
            ' facade's read of AlumnosCarreras has to wait.
            Call New NpgsqlCommand("LOCK TABLE AlumnosCarreras", bloqueo).ExecuteNonQuery()
            ' The run goes on another thread so that this one can cancel it while it is blocked.
            Dim corrida = Task.Run(Sub() _facade.ActualizaEstadoAlumnos(_ciclo))
            ' The run waits on the lock while it loads the students.
            Do Until CInt(Consulta("SELECT count(*) FROM pg_locks WHERE NOT granted").Rows(0)(0)) > 0
                ' Polls pg_locks every 10 ms until some lock request is ungranted.
                Thread.Sleep(10)
            Loop
            ' Cancel is requested while the load is still blocked, before Commit lets it continue.
            _facade.CancelRequested = True
            transaccion.Commit()
            ' Waits for the run to return, so the assertions see its final state.
            corrida.Wait()
        End Using

        ' No event fires and 100001 keeps INSCRITO, so a cancel set during the load stops the run
        ' before its first student.
        Assert.Empty(Procesados())
        Assert.Equal(ESTATUSS.INSCRITO, Estatus()("100001"))
    End Sub
End Class
