' Drives the status update of students for one faculty. The constructor wires repositories,
' queries and services over one connection string. Each public call clears the cancel flag,
' fetches students through the status service and processes them. The batch overloads raise
' ProgresoAlumnos after every student and check the flag between students, so a cancel stops the
' run once the current student is done. The single-student function returns an AlumnoResult
' instead.
Imports Calcular_Ciclo_Periodo

Public Class EstatusAlumnosFacade
    Private ReadOnly _connectionString As String
    Private ReadOnly _estatusAlumnosService As IEstatusAlumnosService
    Private ReadOnly _bajaReglamentariaService As IBajaReglamentariaService
    Private ReadOnly _alumnosBajasService As IAlumnosBajasService
    ''' <summary>
    ''' Set by the caller, possibly from a ProgresoAlumnos handler, to stop a run. Every entry point
    ''' clears it first, so a request made before a call starts is lost.
    ''' </summary>
    Public Property CancelRequested As Boolean
    Public Event ProgresoAlumnos(progresoProceso As ProgresoProceso)

    Public Sub New(connectionString As String, facultad As String)
        _connectionString = connectionString
        '*** Repositorios ***
        Dim alumnosBajasRepository = New AlumnosBajasRepository(_connectionString)
        Dim bajaReglamentariaRepository = New BajaReglamentariaRepository(_connectionString)
        Dim estatusAlumnosRepository = New EstatusAlumnosRepository(_connectionString)
        '*** Querys ***
        Dim alumnosBajasQuery = New AlumnosBajasQuery(alumnosBajasRepository)
        Dim bajaReglamentariaQuery = New BajaReglamentariaQuery(bajaReglamentariaRepository)
        Dim estatusAlumnosQuery = New EstatusAlumnosQuery(estatusAlumnosRepository)
        '*** Servicios ***
        _alumnosBajasService = New AlumnosBajasService(alumnosBajasQuery, facultad)
        ' The services are built in this order because the baja service is passed to both later
        ' constructors, and the reglamentaria service is passed to the status service.
        _bajaReglamentariaService = New BajaReglamentariaService(bajaReglamentariaQuery, _alumnosBajasService, facultad)
        _estatusAlumnosService = New EstatusAlumnosService(estatusAlumnosQuery, _bajaReglamentariaService, _alumnosBajasService, facultad)
    End Sub

    Public Sub ActualizaEstadoAlumnos(cicloEscolar As CicloEscolar, Optional carrera As String = Nothing, Optional plan As Short? = Nothing, Optional generacion As Short? = Nothing, Optional areaEspecializacion As Short? = Nothing)
        CancelRequested = False
        Dim alumnos = _estatusAlumnosService.ObtenerAlumnos(cicloEscolar, Nothing, carrera, plan, generacion, areaEspecializacion)
        ProcesarAlumnos(alumnos, cicloEscolar)
    End Sub

    Public Sub ActualizaEstadoAlumnos(claveUnica As String, cicloEscolar As CicloEscolar)
        CancelRequested = False
        Dim alumnos = _estatusAlumnosService.ObtenerAlumnos(cicloEscolar, claveUnica, Nothing, Nothing, Nothing, Nothing)
        ' A cancel set while the fetch ran skips processing entirely.
        If (CancelRequested) Then Return
        ProcesarAlumnos(alumnos, cicloEscolar)
    End Sub

    ''' <summary>
    ''' Unlike the batch overloads, this raises no event, and an exception from ProcesarAlumno
    ''' reaches the caller.
    ''' </summary>
    Public Function ActualizaEstadoAlumnos(claveUnica As String, carrera As String, plan As Short, generacion As Short, areaEspecializacion As Short, cicloEscolar As CicloEscolar) As AlumnoResult
        CancelRequested = False
        Dim alumnos = _estatusAlumnosService.ObtenerAlumnos(cicloEscolar, claveUnica, carrera, plan, generacion, areaEspecializacion)
        ' A cancel, or a key and filters that match no student, give no result.
        If (CancelRequested) OrElse alumnos.Count = 0 Then Return Nothing
        ' Only the first student is processed.
        Dim alumno = alumnos(0)
        _estatusAlumnosService.ProcesarAlumno(alumno, cicloEscolar)
        Return New AlumnoResult(alumno.ClaveUnica, alumno.Nombre, alumno.PlanEstudio.Carrera, alumno.PlanEstudio.Plan, alumno.EstatusOriginal, alumno.NuevoEstatus, "")
    End Function

    Private Sub ProcesarAlumnos(alumnos As List(Of Alumno), cicloEscolar As CicloEscolar)
        Dim progreso As New ProgresoProceso(alumnos.Count)
        For Each alumno In alumnos
            If (CancelRequested) Then Exit For
            ' A failure for one student is recorded with its message and the loop goes on. A
            ' Nothing message marks success.
            Try
                _estatusAlumnosService.ProcesarAlumno(alumno, cicloEscolar)
                progreso.Add(alumno, Nothing)
            Catch ex As Exception
                progreso.Add(alumno, ex.Message)
            End Try
            ' The same ProgresoProceso instance is sent each time, so handlers see it grow.
            ' RaiseEvent runs the handlers on this thread before the next student starts.
            RaiseEvent ProgresoAlumnos(progreso)
        Next
    End Sub
End Class
