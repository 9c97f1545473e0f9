Imports SqlHelper
Imports Calcular_Ciclo_Periodo

''' <summary>
''' Data access for regulatory dismissal reports, third-attempt exam flags and single-subject
''' enrollments. Every call goes through the ConsultorSQL built in SqlRepositoryBase.
''' </summary>
Friend Class BajaReglamentariaRepository
    Inherits SqlRepositoryBase

    Friend Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    ''' <summary>
    ''' Inserta un registro de Reporte de Baja Reglamentaria
    ''' </summary>
    ''' <param name="claveUnica">Clave única de la persona</param>
    ''' <param name="reporteBaja">Opcodigos: reporte, clave_materia, fecha_acta</param>
    ''' <returns>Valor entero 1 o 0</returns>
	Friend Function InsertaReporteBajaBD(ByVal claveUnica As String, reporteBaja As ReporteBaja) As Integer

        ' This is a plain parameterized INSERT, so calling it twice for the same person and report
        ' stores two rows; nothing here checks for an existing record.
        Dim query As String =
            "INSERT INTO ReporteBajasReglamentarias (clave_unica, reporte, clave_materia, fecha_acta)
                                 VALUES (@claveUnica, @reporte, @claveMateria, @fechaActa)"

        Dim comandoParametros As New Dictionary(Of String, Object)
        comandoParametros.Add("@claveUnica", claveUnica)
        ' The report is stored as its ToString() text, and ConsultaReporteBajaBD filters on that
        ' same text. Changing ReporteBaja.ToString stops rows already saved from matching.
        comandoParametros.Add("@reporte", reporteBaja.ToString())
        comandoParametros.Add("@claveMateria", reporteBaja.ClaveMateria)
        comandoParametros.Add("@fechaActa", reporteBaja.FechaActa)

        Return _consultor.Ejecutar(query, False, SqlHelper.Enumeradores.TipoResultado.EscalarSinNulo, comandoParametros)
    End Function

    ''' <summary>
    ''' Elimina un registro de Reporte de Baja Reglamentaria
    ''' </summary>
    ''' <param name="claveUnica">Clave única de la persona</param>
    ''' <returns>Valor entero 1 o 0</returns>
	Friend Function EliminaReporteBajaBD(ByVal claveUnica As String) As Integer

        ' Removes every report row for the person, regardless of report type, subject or act date.
        Dim query As String = "DELETE FROM ReporteBajasReglamentarias WHERE clave_unica = @claveUnica"

        Dim comandoParametros As New Dictionary(Of String, Object)
        comandoParametros.Add("@claveUnica", claveUnica)

        Return _consultor.Ejecutar(query, False, SqlHelper.Enumeradores.TipoResultado.EscalarSinNulo, comandoParametros)
    End Function

    ''' <summary>
    ''' Consulta los registros de reporte de bajas reglamentarias
    ''' </summary>
    ''' <param name="claveUnica">Clave única de la persona</param>
    ''' <param name="reporteBaja">Opcodigos: reporte, clave_materia, fecha_acta</param>
    ''' <returns>DataTable</returns>
    Friend Function ConsultaReporteBajaBD(ByVal claveUnica As String, reporteBaja As ReporteBaja) As DataTable

        ' Only the person key and the report text reach the procedure; ClaveMateria and FechaActa
        ' of reporteBaja play no part in this lookup.
        Dim sp As String = "Consulta_ReporteBajasReglamentarias"

        Dim comandoParametros As New Dictionary(Of String, Object)
        comandoParametros.Add("@clave_unica", claveUnica)
        comandoParametros.Add("@reporte", reporteBaja.ToString())

        Return _consultor.Ejecutar(sp, True, SqlHelper.Enumeradores.TipoResultado.Tabla, comandoParametros)
    End Function

    ''' <summary>
    ''' Actualiza el valor 2do de 3er ordinario o 3er de 3er ordianrio de una generación
    ''' </summary>
    ''' <param name="alumno">Variable que contiene informacion del alumno</param>
    ''' <param name="valor">Valor de 0, 1, 2</param>
    ''' <returns>Valor entero 1 o 0</returns>
	Friend Function Actualiza3erOrdinarioBD(ByVal alumno As Alumno, ByVal valor As Int16) As Integer

        ' The procedure receives student, career, plan and generation together with valor, which
        ' is passed through unchanged with no range check here.
        Dim sp As String = "Actualiza_3er_Ordinario"

        Dim comandoParametros As New Dictionary(Of String, Object)
        comandoParametros.Add("@clave_unica", alumno.ClaveUnica)
        comandoParametros.Add("@carrera", alumno.PlanEstudio.Carrera.Clave)
        comandoParametros.Add("@plan", alumno.PlanEstudio.Plan)
        comandoParametros.Add("@generacion", alumno.Generacion)
        comandoParametros.Add("@valor", valor)

        Return _consultor.Ejecutar(sp, True, SqlHelper.Enumeradores.TipoResultado.EscalarSinNulo, comandoParametros)
    End Function

    Friend Function InsertarAlumnosMateriaUnicaBD(ByVal alumno As Alumno, ByVal claveMateria As String) As Integer

		' The NOT EXISTS guard makes a repeated call for the same student, career, plan and
		' subject insert nothing instead of a duplicate row.
		Dim query As String =
"INSERT INTO AlumnosMateriaUnica 
                                     (clave_unica, clave_carrera, clave_plan_estudios, clave_materia)
                                 SELECT 
                                     @clave_unica, 
                                     @clave_carrera, 
                                     @clave_plan_estudios, 
                                     @clave_materia
                                 WHERE NOT EXISTS (
                                     SELECT 1 
                                     FROM AlumnosMateriaUnica 
                                     WHERE clave_unica = @clave_unica 
                                       AND clave_carrera = @clave_carrera
                                       AND clave_plan_estudios = @clave_plan_estudios 
                                       AND clave_materia = @clave_materia
);"
		Dim comandoParametros As New Dictionary(Of String, Object)
		comandoParametros.Add("@clave_unica", alumno.ClaveUnica)
		comandoParametros.Add("@clave_carrera", alumno.PlanEstudio.Carrera.Clave)
		comandoParametros.Add("@clave_plan_estudios", alumno.PlanEstudio.Plan)
		comandoParametros.Add("@clave_materia", claveMateria)

		Return _consultor.Ejecutar(query, False, SqlHelper.Enumeradores.TipoResultado.EscalarSinNulo, comandoParametros)
	End Function

    ''' <summary>
    ''' Consulta las inscripciones del alumno para ver si realizo el cambio de TI a materia por baja reglamentaria
    ''' </summary>
    ''' <param name="alumno"></param>
    ''' <param name="cicloEscolar"></param>
    ''' <param name="lMateriasBaja">Lista de HashSet claves de materias</param>
    Friend Function InscripcionesAlumnosBD(alumno As Alumno, cicloEscolar As CicloEscolar, ByVal lMateriasBaja As HashSet(Of Integer)) As DataTable

        ' Returns the subjects from lMateriasBaja enrolled in the cycle and period whose
        ' revalidation subject has no Kardex row for the same student, career, plan, generation,
        ' cycle and period; the IS NULL test on the left-joined key keeps only the unmatched ones.
        ' The keys are written into the IN list as integer text, so an empty set produces IN (),
        ' which SQL Server rejects.
        Dim query As String = "SELECT AI.clave_materia
                                 FROM AlumnosInscripciones AI
                                 LEFT JOIN Kardex K ON K.clave_materia = AI.clave_materia_revalidacion_normal
                                 				   AND K.clave_unica = AI.clave_unica
                                 				   AND K.cve_carrera = AI.cve_carrera
                                 				   AND K.cve_plan_estudios = AI.cve_plan_estudios
                                 				   AND K.generacion = AI.generacion
                                 				   AND K.clave_ciclo_escolar = AI.clave_ciclo_escolar
                                 				   AND K.periodo = AI.periodo
                                 WHERE 
                                 		AI.clave_materia IN (" & String.Join(",", lMateriasBaja.Select(Function(x) x.ToString()).ToArray()) & ")
                                 	AND AI.clave_unica = @clave_unica
                                 	AND AI.cve_carrera = @carrera
                                 	AND AI.cve_plan_estudios = @plan
                                 	AND AI.generacion = @generacion
                                 	AND AI.clave_ciclo_escolar = @ciclo
                                 	AND AI.periodo = @periodo
                                 	AND K.clave_unica IS NULL"

        Dim comandoParametros As New Dictionary(Of String, Object)
        comandoParametros.Add("@clave_unica", alumno.ClaveUnica)
        comandoParametros.Add("@carrera", alumno.PlanEstudio.Carrera.Clave)
        comandoParametros.Add("@plan", alumno.PlanEstudio.Plan)
        comandoParametros.Add("@generacion", alumno.Generacion)
        comandoParametros.Add("@ciclo", cicloEscolar.Ciclo)
        comandoParametros.Add("@periodo", cicloEscolar.Periodo)

        Return _consultor.Ejecutar(query, False, SqlHelper.Enumeradores.TipoResultado.Tabla, comandoParametros)
    End Function

End Class
