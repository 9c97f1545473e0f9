' Loads students for a cycle and a set of optional filters and attaches each one's baja record and
' transcript. BuscarAlumnos runs three repository queries with the same filters (students, bajas,
' kardex), maps each table to DTOs with MiniMapper, and groups the baja and kardex rows by
' AlumnoKey. ConstruirAlumnos then maps every student DTO and looks up its baja and kardex by the
' same four-part key. Updating a student's status is a direct pass-through that reports whether
' any row changed.
Imports Calcular_Ciclo_Periodo

Friend Class EstatusAlumnosQuery
    Implements IEstatusAlumnosQuery

    Private ReadOnly _repository As EstatusAlumnosRepository

    Friend Sub New(estatusAlumnosRepository As EstatusAlumnosRepository)
        _repository = estatusAlumnosRepository
    End Sub

    Friend Function BuscarAlumnos(cicloEscolar As CicloEscolar, claveUnica As String, carrera As String, plan As Short?, generacion As Short?, areaEspecializacion As Short?) As List(Of Alumno) Implements IEstatusAlumnosQuery.BuscarAlumnos
        Dim alumnos = _repository.BuscarAlumnosBD(cicloEscolar, claveUnica, carrera, plan, generacion, areaEspecializacion)
        ' With no students the other two queries are skipped and an empty list, not Nothing, is
        ' returned.
        If alumnos Is Nothing OrElse alumnos.Rows.Count = 0 Then Return New List(Of Alumno)

        ' The same filters are used so that the baja and kardex rows cover the same students; they
        ' are joined later by key, not by row position.
        Dim bajas = _repository.ConsultaAlumnosBajasBD(cicloEscolar, claveUnica, carrera, plan, generacion, areaEspecializacion)
        Dim kardex = _repository.ConsultaKardexAlumnosBD(cicloEscolar, claveUnica, carrera, plan, generacion, areaEspecializacion)

        Dim alumnosDTO = MiniMapper.MapList(Of AlumnoDTO)(alumnos)
        Dim bajasPorAlumno = AgruparBajas(bajas)
        Dim kardexPorAlumno = AgruparKardex(kardex)

        Return Me.ConstruirAlumnos(alumnosDTO, bajasPorAlumno, kardexPorAlumno)
    End Function


    ''' <summary>
    ''' When a student has several baja rows, only the first in table order is kept.
    ''' </summary>
    Private Function AgruparBajas(dt As DataTable) As Dictionary(Of AlumnoKey, BajaAlumnoDTO)
        Return MiniMapper.MapList(Of BajaAlumnoDTO)(dt) _
             .GroupBy(
                Function(b) New AlumnoKey With {
                    .ClaveUnica = b.ClaveUnica,
                    .Carrera = b.Carrera,
                    .Plan = b.Plan,
                    .Generacion = b.Generacion
        }) _
             .ToDictionary(
            Function(g) g.Key,
            Function(g) g.First)
    End Function

    ''' <summary>
    ''' Unlike bajas, all transcript rows for a student are kept, in table order.
    ''' </summary>
    Private Function AgruparKardex(dt As DataTable) As Dictionary(Of AlumnoKey, List(Of RegistroKardexDTO))
        Return MiniMapper.MapList(Of RegistroKardexDTO)(dt) _
            .GroupBy(
                Function(k) New AlumnoKey With {
                    .ClaveUnica = k.ClaveUnica,
                    .Carrera = k.Carrera,
                    .Plan = k.Plan,
                    .Generacion = k.Generacion
            }) _
            .ToDictionary(
            Function(g) g.Key,
            Function(g) g.ToList())
    End Function

    Private Function ConstruirAlumnos(alumnosDTO As List(Of AlumnoDTO),
                              bajasPorAlumno As Dictionary(Of AlumnoKey, BajaAlumnoDTO),
                              kardexPorAlumno As Dictionary(Of AlumnoKey, List(Of RegistroKardexDTO))) As List(Of Alumno)

        Dim resultado As New List(Of Alumno)

        For Each dtoAlumno As AlumnoDTO In alumnosDTO

            Dim alumno = AlumnoMappingProfile.Map(dtoAlumno)

            ' The key is built from the same four fields used in the groupings; CLng converts the
            ' clave única, and a value that cannot convert to Long throws.
            Dim llave As New AlumnoKey With {
                .ClaveUnica = CLng(dtoAlumno.ClaveUnica),
                .Carrera = dtoAlumno.Carrera,
                .Plan = dtoAlumno.Plan,
                .Generacion = dtoAlumno.Generacion
            }

            ' The lookup finds a match only when AlumnoKey compares equal field by field for equal
            ' values.
            If bajasPorAlumno.ContainsKey(llave) Then

                ' Students without a baja row keep Baja unset, which EliminarAlumnosBajasBD cannot
                ' handle.
                alumno.Baja = BajaAlumnoMappingProfile.Map(bajasPorAlumno(llave))
            End If

            ' Students without transcript rows keep whatever Kardex the Alumno constructor gives
            ' them.
            If kardexPorAlumno.ContainsKey(llave) Then

                alumno.Kardex = RegistroKardexMappingProfile.MapList(kardexPorAlumno(llave))
            End If

            resultado.Add(alumno)

        Next

        Return resultado
    End Function

    Friend Function ActualizaEdoAlumnosCarreras(alumno As Alumno) As Boolean Implements IEstatusAlumnosQuery.ActualizaEdoAlumnosCarreras
        Dim result = _repository.ActualizaEdoAlumnosCarrerasBD(alumno)
        ' Any positive count counts as success, unlike the delete methods that require exactly 1.
        Return result > 0
    End Function

End Class
