' Turns the results of BajaReglamentariaRepository calls into booleans or lists for the regulatory
' withdrawal workflow. Inserting a report first checks whether one already exists for the student,
' and only writes when none does. Deletes and inserts count as successful on exactly one affected
' row. The enrollment lookup reduces the repository's table to a list of subject codes.
Imports Calcular_Ciclo_Periodo

Friend Class BajaReglamentariaQuery
    Implements IBajaReglamentariaQuery

    Private ReadOnly _repository As BajaReglamentariaRepository

    Friend Sub New(repository As BajaReglamentariaRepository)
        _repository = repository
    End Sub

    Friend Function InsertaReporteBaja(claveUnica As String, reporteBaja As ReporteBaja) As Boolean Implements IBajaReglamentariaQuery.InsertaReporteBaja
        ' An existing report counts as success, so calling this again for the same student adds no
        ' second row.
        If Me.ConsultaReporteBaja(claveUnica, reporteBaja) = True Then
            Return True
        End If

        Dim result = _repository.InsertaReporteBajaBD(claveUnica, reporteBaja)
        ' Only a single inserted row counts as success.
        Return result = 1
    End Function

    Friend Function EliminaReporteBaja(claveUnica As String) As Boolean Implements IBajaReglamentariaQuery.EliminaReporteBaja
        Dim result = _repository.EliminaReporteBajaBD(claveUnica)
        ' Returns False when no report exists for the key, because then no row is deleted.
        Return result = 1
    End Function

    Friend Function ConsultaReporteBaja(claveUnica As String, reporteBaja As ReporteBaja) As Boolean Implements IBajaReglamentariaQuery.ConsultaReporteBaja
        Dim result = _repository.ConsultaReporteBajaBD(claveUnica, reporteBaja)
        ' Rows(0) throws on an empty table; any first-cell value other than 1, such as 0 or 2,
        ' reads as no report.
        Return result.Rows(0)(0) = 1
    End Function

    Friend Function Actualiza3erOrdinario(alumno As Alumno, valor As Short) As Object Implements IBajaReglamentariaQuery.Actualiza3erOrdinario
        ' The repository result is returned unchanged as Object, with no success check.
        Return _repository.Actualiza3erOrdinarioBD(alumno, valor)
    End Function

    Friend Function InsertarAlumnosMateriaUnica(alumno As Alumno, materia As Integer) As Boolean Implements IBajaReglamentariaQuery.InsertarAlumnosMateriaUnica
        ' The subject code is passed as text, so 1234 is sent as "1234".
        Dim result = _repository.InsertarAlumnosMateriaUnicaBD(alumno, CStr(materia))
        ' The insert is guarded, so 0 rows means the row is already there, which counts as success.
        Return result >= 0
    End Function

    Friend Function InscripcionesAlumnos(alumno As Alumno, cicloEscolar As CicloEscolar, lMateriasBaja As HashSet(Of Integer)) As List(Of Integer) Implements IBajaReglamentariaQuery.InscripcionesAlumnos
        Dim result = _repository.InscripcionesAlumnosBD(alumno, cicloEscolar, lMateriasBaja)

        ' clave_materia is read as Decimal and converted to Int32, e.g. 1234.0 becomes 1234; a
        ' DBNull or non-decimal value in that column throws.
        Return result.AsEnumerable().Select(Function(r) Convert.ToInt32(r.Field(Of Decimal)("clave_materia"))).ToList()
    End Function

End Class
