' Defines data access for regulatory drops, grouped in regions. It covers saving, deleting and
' checking a drop report by student key, updating student records, and reading enrolled subject
' ids for a cycle.
Imports Calcular_Ciclo_Periodo

Interface IBajaReglamentariaQuery
#Region "Reporte Bajas"
    Function InsertaReporteBaja(claveUnica As String, reporteBaja As ReporteBaja) As Boolean
    Function EliminaReporteBaja(claveUnica As String) As Boolean
    Function ConsultaReporteBaja(claveUnica As String, reporteBaja As ReporteBaja) As Boolean
#End Region

#Region "Alumnos"
    Function Actualiza3erOrdinario(alumno As Alumno, valor As Short)
    Function InsertarAlumnosMateriaUnica(alumno As Alumno, materia As Integer) As Boolean
#End Region

#Region "Inscripciones"

    Function InscripcionesAlumnos(alumno As Alumno, cicloEscolar As CicloEscolar, lMateriasBaja As HashSet(Of Integer)) As List(Of Integer)
#End Region

End Interface
