' Reads student rows for the student status report and writes a student's new status, each method
' calling a named stored procedure through the inherited _consultor. The three read methods filter
' the same way. They always send cycle and period. They send clave única, career, plan, generation
' and specialization area only when the caller supplies them, so an absent filter is left out of
' the call entirely. The update method takes the status from NuevoEstatus, so that property must
' be set on the Alumno before calling it.
Imports SqlHelper
Imports Calcular_Ciclo_Periodo

Friend Class EstatusAlumnosRepository
    Inherits SqlRepositoryBase

    ''' <summary>
    ''' The base constructor builds the ConsultorSQL from this connection string, and every method
    ''' here uses it.
    ''' </summary>
    Friend Sub New(connectionString As String)
        MyBase.New(connectionString)

    End Sub

    ''' <summary>
    ''' Consulta la lista de alumnos para mandarla al reporte de ESTATUS DE ALUMNOS
    ''' </summary>
    ''' <param name="cicloEscolar"></param>
    ''' <param name="claveUnica"></param>
    ''' <param name="carrera"></param>
    ''' <param name="plan"></param>
    ''' <param name="generacion"></param>
    ''' <param name="areaEspecializacion"></param>
    ''' <returns>DataTable</returns>
    Friend Function BuscarAlumnosBD(cicloEscolar As CicloEscolar, claveUnica As String, carrera As String, plan As Short?, generacion As Short?, areaEspecializacion As Short?) As DataTable

        ' Procedure names are passed to Ejecutar with True as the second argument, while the
        ' inline SQL in BajaReglamentariaRepository goes with False.
        Dim cmd As String = "Regresa_Datos_Alumnos"

        Dim comandoParametros As New Dictionary(Of String, Object)
        comandoParametros.Add("@ciclo", cicloEscolar.Ciclo)
        comandoParametros.Add("@periodo", cicloEscolar.Periodo)

        ' IsNullOrEmpty treats Nothing and "" alike, so an empty text box adds no @clave_unica
        ' filter rather than searching for a blank key.
        If Not String.IsNullOrEmpty(claveUnica) Then
            comandoParametros.Add("@clave_unica", claveUnica)
        End If

        If Not String.IsNullOrEmpty(carrera) Then
            comandoParametros.Add("@carrera", carrera)
        End If

        ' Only Nothing omits the parameter. A plan of 0 is still a value and is sent as @plan = 0,
        ' so callers wanting no filter must pass Nothing, not zero.
        If Not plan Is Nothing Then
            comandoParametros.Add("@plan", plan)
        End If

        If Not generacion Is Nothing Then
            comandoParametros.Add("@generacion", generacion)
        End If

        If Not areaEspecializacion Is Nothing Then
            comandoParametros.Add("@area_especializacion", areaEspecializacion)
        End If

        ' The Tabla result type makes Ejecutar hand back the procedure's rows as the DataTable
        ' this method returns.
        Return _consultor.Ejecutar(cmd, True, SqlHelper.Enumeradores.TipoResultado.Tabla, comandoParametros)
    End Function

    ''' <summary>
    ''' Consulta los registros de la base de datos de alumnos bajas
    ''' </summary>
    ''' <param name="cicloEscolar"></param>
    ''' <param name="claveUnica"></param>
    ''' <param name="carrera"></param>
    ''' <param name="plan"></param>
    ''' <param name="generacion"></param>
    ''' <param name="areaEspecializacion"></param>
    ''' <returns>DataTable</returns>
    Friend Function ConsultaAlumnosBajasBD(cicloEscolar As CicloEscolar, claveUnica As String, carrera As String, plan As Short?, generacion As Short?, areaEspecializacion As Short?) As DataTable

        ' Takes the same filters, in the same order and under the same omission rules, as
        ' BuscarAlumnosBD. Only the procedure called differs, so the two result sets can be
        ' matched by the same criteria.
        Dim sp As String = "Consulta_AlumnosBajas"
        Dim comandoParametros As New Dictionary(Of String, Object)
        comandoParametros.Add("@ciclo", cicloEscolar.Ciclo)
        comandoParametros.Add("@periodo", cicloEscolar.Periodo)

        If Not String.IsNullOrEmpty(claveUnica) Then
            comandoParametros.Add("@clave_unica", claveUnica)
        End If

        If Not String.IsNullOrEmpty(carrera) Then
            comandoParametros.Add("@carrera", carrera)
        End If

        If Not plan Is Nothing Then
            comandoParametros.Add("@plan", plan)
        End If

        If Not generacion Is Nothing Then
            comandoParametros.Add("@generacion", generacion)
        End If

        If Not areaEspecializacion Is Nothing Then
            comandoParametros.Add("@area_especializacion", areaEspecializacion)
        End If

        Return _consultor.Ejecutar(sp, True, SqlHelper.Enumeradores.TipoResultado.Tabla, comandoParametros)
    End Function

    ''' <summary>
    ''' Consulta los alumnos del kardex
    ''' </summary>
    ''' <param name="cicloEscolar"></param>
    ''' <param name="claveUnica"></param>
    ''' <param name="carrera"></param>
    ''' <param name="plan"></param>
    ''' <param name="generacion"></param>
    ''' <param name="areaEspecializacion"></param>
    ''' <returns>DataTable</returns>
    Friend Function ConsultaKardexAlumnosBD(cicloEscolar As CicloEscolar, claveUnica As String, carrera As String, plan As Short?, generacion As Short?, areaEspecializacion As Short?) As DataTable

        ' Uses the same optional-filter pattern as the other two read methods, against the Kardex
        ' information procedure.
        Dim sp As String = "sp_InfoKardexEstatusAlumnos"
        Dim comandoParametros As New Dictionary(Of String, Object)
        comandoParametros.Add("@ciclo", cicloEscolar.Ciclo)
        comandoParametros.Add("@periodo", cicloEscolar.Periodo)

        If Not String.IsNullOrEmpty(claveUnica) Then
            comandoParametros.Add("@clave_unica", claveUnica)
        End If

        If Not String.IsNullOrEmpty(carrera) Then
            comandoParametros.Add("@carrera", carrera)
        End If

        If Not plan Is Nothing Then
            comandoParametros.Add("@plan", plan)
        End If

        If Not generacion Is Nothing Then
            comandoParametros.Add("@generacion", generacion)
        End If

        If Not areaEspecializacion Is Nothing Then
            comandoParametros.Add("@area_especializacion", areaEspecializacion)
        End If

        Return _consultor.Ejecutar(sp, True, SqlHelper.Enumeradores.TipoResultado.Tabla, comandoParametros)
    End Function

    ''' <summary>
    ''' Actualiza el campo Status_alumno de la base de datos de la facultad.
    ''' </summary>
    ''' <param name="alumno"></param>
    ''' <returns>Entero</returns>
    Friend Function ActualizaEdoAlumnosCarrerasBD(ByVal alumno As Alumno) As Integer

        ' Unlike the read methods, every parameter here is required. A null PlanEstudio or Carrera
        ' on the Alumno would fail while the dictionary is being built, before the database is
        ' reached.
        Dim sp As String = "Actualiza_Edo_AlumnosCarreras"

        Dim comandoParametros As New Dictionary(Of String, Object)
        comandoParametros.Add("@clave_unica", alumno.ClaveUnica)
        comandoParametros.Add("@carrera", alumno.PlanEstudio.Carrera.Clave)
        comandoParametros.Add("@plan", alumno.PlanEstudio.Plan)
        comandoParametros.Add("@generacion", alumno.Generacion)
        ' AlumnosBajasService.ValidarBaja sets NuevoEstatus on the paths where it returns True.
        ' Calling this without that step writes whatever status the Alumno already carries.
        comandoParametros.Add("@estatus_ahora", alumno.NuevoEstatus)

        ' EscalarSinNulo asks Ejecutar for a single scalar value, which is returned to the caller
        ' as this method's Integer.
        Return _consultor.Ejecutar(sp, True, SqlHelper.Enumeradores.TipoResultado.EscalarSinNulo, comandoParametros)
    End Function

End Class
