Imports Calcular_Ciclo_Periodo

''' <summary>
''' The status rules, through the services joined as EstatusAlumnosFacade joins them.
''' </summary>
Public Class ReglasTests
    Private ReadOnly _ciclo As New CicloEscolar With {.Ciclo = "2026-2027", .Periodo = 1}
    ''' <summary>
    ''' One double per test instance is shared by every service built below, so Escrituras gathers
    ''' the writes of all of them in a single sequence.
    ''' </summary>
    Private ReadOnly _consultas As New ConsultasDobles()

    Private Function Bajas() As AlumnosBajasService
        Return New AlumnosBajasService(_consultas, "011")
    End Function

    ''' <summary>
    ''' The faculty is a parameter so that the 020 and 015 tests can vary it; the other services
    ''' stay on 011.
    ''' </summary>
    Private Function Reglamentaria(Optional facultad As String = "011") As BajaReglamentariaService
        Return New BajaReglamentariaService(_consultas, Bajas(), facultad)
    End Function

    Private Sub Procesa(alumno As Alumno)
        ' Builds a fresh set of services over the shared double and runs ProcesarAlumno once;
        ' tests then read Escrituras or the student's NuevoEstatus.
        Call New EstatusAlumnosService(_consultas, Reglamentaria(), Bajas(), "011").ProcesarAlumno(alumno, _ciclo)
    End Sub

    ''' <summary>
    ''' A kardex that triggers the given dismissal rule (1 to 5) and no rule before it.
    ''' </summary>
    Private Shared Function KardexDeRegla(regla As Integer) As List(Of RegistroKardex)
        Select Case regla
            Case 1 ' two ordinaries and three regularizations in one subject
                Return New List(Of RegistroKardex) From {Registro(10, 1), Registro(10, 1), Registro(10, 4), Registro(10, 4), Registro(10, 4)}
            Case 2 ' four regularizations in the plan
                ' The four regularizations go one each to subjects 10 to 13, so no subject gets
                ' the three in one subject that rule 1 uses.
                Return New List(Of RegistroKardex) From {Registro(10, 4), Registro(11, 4), Registro(12, 4), Registro(13, 4)}
            Case 3 ' three ordinaries in a workshop
                ' Enumerable.Repeat puts three references to one RegistroKardex object in the
                ' list.
                Return Enumerable.Repeat(Registro(10, 1, permiteRegularizacion:=False), 3).ToList()
            Case 4 ' two ordinaries without right (SD)
                Return Enumerable.Repeat(Registro(10, 1, "SD", modalidadSd:=5), 2).ToList()
            Case Else ' two ordinaries in a one-exam subject
                Return Enumerable.Repeat(Registro(10, 1, examenes:=1), 2).ToList()
        End Select
    End Function

    <Theory>
    <InlineData(0, 40, 300, "El plan del alumno no cuenta con una modalidad.")>
    <InlineData(2, 0, 300, "El plan del alumno no cuenta con materias obligatorias.")>
    <InlineData(1, 40, 0, "El plan del alumno no cuenta con creditos obligatorios.")>
    Sub UnPlanInvalidoDetieneAlAlumnoSinEscribir(modalidad As Short, materiasPlan As Short, creditosPlan As Short, mensaje As String)
        Dim alumno = UnAlumno(modalidad:=modalidad, materiasPlan:=materiasPlan, creditosPlan:=creditosPlan)

        Assert.Equal(mensaje, Assert.Throws(Of ErrorEstatusAlumnoException)(Sub() Procesa(alumno)).Message)
        ' The exception comes before any write, so the double records nothing.
        Assert.Empty(_consultas.Escrituras)
    End Sub

    <Theory>
    <InlineData(True, False, ESTATUSS.INSCRITO_MOVILIDAD)>
    <InlineData(False, True, ESTATUSS.INSCRITO)>
    <InlineData(False, False, ESTATUSS.BAJA_TEMPORALL)>
    Sub LaMovilidadYLasInscripcionesDanElEstatus(movilidad As Boolean, inscripciones As Boolean, esperado As ESTATUSS)
        ' The original status is BAJA_ABANDONO; only movilidad and inscripciones decide the
        ' expected new status.
        Dim alumno = UnAlumno(ESTATUSS.BAJA_ABANDONO, movilidad, inscripciones)

        Procesa(alumno)

        ' The expected order is the 3erOrdinario flag, then the report removal, then the status
        ' write.
        Assert.Equal({"3erOrdinario 0", "EliminaReporte", $"Estatus {esperado}"}, _consultas.Escrituras)
    End Sub

    <Fact>
    Sub SinCambioDeEstatusNoSeEscribe()
        Procesa(UnAlumno(ESTATUSS.INSCRITO, inscripciones:=True))

        ' An enrolled INSCRITO student keeps INSCRITO, so no "Estatus" entry is written.
        Assert.Equal({"3erOrdinario 0", "EliminaReporte"}, _consultas.Escrituras)
    End Sub

    <Theory>
    <InlineData(1, 40, False, "El alumno cuenta con un exámen de titulación pero tiene materias reprobadas pendientes.")>
    <InlineData(0, 39, False, "El alumno cuenta con un exámen de titulación pero no ha completado su plan.")>
    <InlineData(0, 40, True, "El alumno cuenta con un exámen de titulación pero tiene materias inscritas.")>
    <InlineData(0, 40, False, Nothing)>
    Sub ElTituladoNecesitaSuPlanTerminadoSinPendientes(reprobadas As Short, materias As Short, inscripciones As Boolean, mensaje As String)
        ' A graduate with an exam must have no failed subjects, all 40 subjects, and no current
        ' enrollments; each missing condition has its own message.
        Dim alumno = UnAlumno(inscripciones:=inscripciones, reprobadas:=reprobadas, materias:=materias, titulado:=True)

        If mensaje Is Nothing Then
            Procesa(alumno)
            ' The passing case writes only TITULADO, with no 3erOrdinario or report entry before
            ' it.
            Assert.Equal({"Estatus TITULADO"}, _consultas.Escrituras)
        Else
            Assert.Equal(mensaje, Assert.Throws(Of ErrorEstatusAlumnoException)(Sub() Procesa(alumno)).Message)
        End If
    End Sub

    <Fact>
    Sub ElPlanTerminadoSinPendientesDaEgresadoSinMasRevisiones()
        ' Forty subjects meet the plan's 40, so the only write is EGRESADO, with no rule writes
        ' before it.
        Procesa(UnAlumno(inscripciones:=True, materias:=40))

        Assert.Equal({"Estatus EGRESADO"}, _consultas.Escrituras)
    End Sub

    ''' <summary>
    ''' A paid student with no subjects whom a rule dismisses: the drop check, which would record
    ''' the student as enrolled without subjects, runs only for an INSCRITO_CONDICIONADO record.
    ''' </summary>
    <Theory>
    <InlineData(-1, ESTATUSS.BAJA_DEFINITIVA_REGLAMENTARIA, "")>
    <InlineData(ESTATUSS.INSCRITO_NO_MATERIAS, ESTATUSS.BAJA_DEFINITIVA_REGLAMENTARIA, "EliminaBaja INSCRITO_NO_MATERIAS")>
    <InlineData(ESTATUSS.INSCRITO_CONDICIONADO, ESTATUSS.INSCRITO_CONDICIONADO, "")>
    Sub LaBajaReglamentariaTerminaLaRevisionSalvoConBajaCondicionada(baja As ESTATUSS, esperado As ESTATUSS, eliminaBaja As String)
        Dim alumno = UnAlumno(pago:=True)
        alumno.Kardex = KardexDeRegla(4)
        ' -1 in the data means that no BajaAlumno is set.
        If baja <> -1 Then alumno.Baja = New BajaAlumno(Date.Today, Date.Today, baja)

        Procesa(alumno)

        Assert.Equal(esperado, alumno.NuevoEstatus)
        ' Keeps only the entries containing "Baja ", that is InsertaBaja and EliminaBaja, and
        ' drops the 3erOrdinario and Reporte entries.
        Assert.Equal(eliminaBaja, String.Join("", _consultas.Escrituras.Where(Function(e) e.Contains("Baja "))))
    End Sub

    <Theory>
    <InlineData(1, 0, "Tiene mas 3 o más regus en una materia, la materia reprobada y cursada 2 veces. (sin ser taller)")>
    <InlineData(2, 0, "más 3 o más regus, y al menos una materia está reprobada en segunda oportunidad")>
    <InlineData(3, 1, "Tiene 3 ordinarios o más en una materia, está reprobada, y es taller")>
    <InlineData(4, 0, "Tiene materias con 2 SD")>
    <InlineData(5, 0, "Tiene materias de 1 examen reprobada 2 veces")>
    Sub CadaReglaGuardaSuReporte(regla As Integer, tercerOrdinario As Integer, mensaje As String)
        Dim alumno = UnAlumno()
        alumno.Kardex = KardexDeRegla(regla)

        ' Called directly, the check answers True when a rule dismisses and writes the
        ' 3erOrdinario flag before the report.
        Assert.True(Reglamentaria().ValidarCondicionesBajaReglamentaria(alumno, _ciclo))
        Assert.Equal({$"3erOrdinario {tercerOrdinario}", "Reporte " & mensaje}, _consultas.Escrituras)
    End Sub

    <Theory>
    <InlineData(0, False)>
    <InlineData(4, True)>
    Sub LaFacultad020SoloCuentaOrdinariosDeModalidad4(modalidadSd As Short, baja As Boolean)
        Dim alumno = UnAlumno()
        ' This is the workshop kardex of rule 3 with modalidadSd varied: for faculty 020, 0 does
        ' not dismiss and 4 does.
        alumno.Kardex = Enumerable.Repeat(Registro(10, 1, modalidadSd:=modalidadSd, permiteRegularizacion:=False), 3).ToList()

        Assert.Equal(baja, Reglamentaria("020").ValidarCondicionesBajaReglamentaria(alumno, _ciclo))
        ' Only the first write is checked, and it is the 3erOrdinario flag in both cases.
        Assert.Equal($"3erOrdinario {If(baja, 1, 0)}", _consultas.Escrituras(0))
    End Sub

    <Fact>
    Sub LaFacultad015GuardaMateriaUnicaEnLugarDelReporte()
        Dim alumno = UnAlumno()
        alumno.Kardex = KardexDeRegla(5)
        ' The rule-5 kardex gets a tipo 3 record for subject 10, and the double reports an
        ' enrollment in 10.
        alumno.Kardex.Add(Registro(10, 3))
        _consultas.Inscripciones.Add(10)

        Assert.False(Reglamentaria("015").ValidarCondicionesBajaReglamentaria(alumno, _ciclo))
        ' For faculty 015 the answer is False; a conditional drop and the one-exam subject are
        ' written, and the report is removed rather than inserted.
        Assert.Equal({"3erOrdinario 0", "InsertaBaja INSCRITO_CONDICIONADO", "MateriaUnica 10", "EliminaReporte"}, _consultas.Escrituras)
    End Sub

    <Fact>
    Sub UnaConsultaFallidaSeReportaComoErrorDelAlumno()
        _consultas.Falla = True

        Dim ex = Assert.Throws(Of ErrorEstatusAlumnoException)(Sub() Reglamentaria().ValidarCondicionesBajaReglamentaria(UnAlumno(), _ciclo))
        ' The message says the check failed; the double's "sin conexión" does not reach the
        ' caller.
        Assert.Equal("No se pudo validar si el alumno tiene baja reglamentaria.", ex.Message)
    End Sub

    <Theory>
    <InlineData(ESTATUSS.INSCRITO_NO_MATERIAS, True, False, False, ESTATUSS.INSCRITO, "EliminaBaja INSCRITO_NO_MATERIAS")>
    <InlineData(ESTATUSS.NUEVO_INGRESOO, False, False, True, ESTATUSS.NUEVO_INGRESOO, "")>
    <InlineData(-1, False, True, True, ESTATUSS.INSCRITO_NO_MATERIAS, "InsertaBaja INSCRITO_NO_MATERIAS")>
    Sub ValidarBajaSegunElRegistroDeBaja(baja As ESTATUSS, inscripciones As Boolean, pago As Boolean, resultado As Boolean, esperado As ESTATUSS, escritura As String)
        Dim alumno = UnAlumno(inscripciones:=inscripciones, pago:=pago)
        If baja <> -1 Then alumno.Baja = New BajaAlumno(Date.Today, Date.Today, baja)

        ' INSCRITO_NO_MATERIAS with enrollments becomes INSCRITO and its drop is removed;
        ' NUEVO_INGRESOO is kept; with no drop record, a paid student without subjects gets one
        ' inserted.
        Assert.Equal(resultado, Bajas().ValidarBaja(alumno, _ciclo))
        Assert.Equal(esperado, alumno.NuevoEstatus)
        Assert.Equal(escritura, String.Join("", _consultas.Escrituras))
    End Sub

    <Fact>
    Sub OtraBajaConMateriasInscritasEsUnError()
        Dim alumno = UnAlumno(inscripciones:=True)
        alumno.Baja = New BajaAlumno(Date.Today, Date.Today, ESTATUSS.BAJA_TEMPORALL)

        Dim ex = Assert.Throws(Of ErrorEstatusAlumnoException)(Sub() Bajas().ValidarBaja(alumno, _ciclo))
        ' Only the start is fixed; the status shows as "Baja temporal".
        Assert.StartsWith("Se tiene una baja registrada pero tiene materias inscritas. Estatus: Baja temporal", ex.Message)
    End Sub

    <Theory>
    <InlineData(ESTATUSS.EGRESADO, ESTATUSS.INSCRITO, ESTATUSS.EGRESADO)>
    <InlineData(ESTATUSS.EGRESADO, ESTATUSS.TITULADO, ESTATUSS.TITULADO)>
    <InlineData(ESTATUSS.BAJA_DEFINITIVA, ESTATUSS.INSCRITO, ESTATUSS.BAJA_DEFINITIVA)>
    <InlineData(ESTATUSS.INSCRITO, ESTATUSS.BAJA_TEMPORALL, ESTATUSS.BAJA_TEMPORALL)>
    Sub ElNuevoEstatusRespetaAlOriginal(original As ESTATUSS, asignado As ESTATUSS, esperado As ESTATUSS)
        Dim alumno = UnAlumno(original)

        ' Per the rows, the setter keeps EGRESADO unless given TITULADO and keeps BAJA_DEFINITIVA
        ' over INSCRITO, while INSCRITO yields to BAJA_TEMPORALL.
        alumno.NuevoEstatus = asignado

        Assert.Equal(esperado, alumno.NuevoEstatus)
    End Sub

    <Theory>
    <InlineData(1, False)>
    <InlineData(2, True)>
    Sub SoloElPlanPorCreditosPideLosCreditos(modalidad As Short, completado As Boolean)
        ' The student has 40 of 40 subjects but only 299 of 300 credits, so the plan is complete
        ' under modalidad 2 and not under modalidad 1.
        Assert.Equal(completado, UnAlumno(materias:=40, creditos:=299, modalidad:=modalidad).PlanCompletado)
    End Sub

    <Fact>
    Sub ElProgresoCuentaInscritosYErroresAparte()
        Dim progreso As New ProgresoProceso(3)

        progreso.Add(UnAlumno(ESTATUSS.INSCRITO))
        ' The student with an error still counts as processed, and its error is counted apart.
        progreso.Add(UnAlumno(ESTATUSS.INSCRITO), "falla")
        progreso.Add(UnAlumno(ESTATUSS.BAJA_TEMPORALL))

        ' Of three students, two are counted as enrolled and one as an error.
        Assert.Equal({3, 3, 2, 1}, {progreso.Total, progreso.Procesados, progreso.Inscritos, progreso.Errores})
        ' AlumnoProcesado is the last student added.
        Assert.Equal(ESTATUSS.BAJA_TEMPORALL, progreso.AlumnoProcesado.NuevoEstatus)
    End Sub
End Class
