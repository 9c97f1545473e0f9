' Runs the SQL for the AlumnosBajas table through the inherited _consultor. One method runs a
' parameterized DELETE, and the other runs the command named Insertar_AlumnosBajas and returns a
' DataTable. Both identify the student's record by clave única, career key, plan and generación,
' and both pass the status enum as @estatus.
Imports Calcular_Ciclo_Periodo

Friend Class AlumnosBajasRepository
    Inherits SqlRepositoryBase

    Friend Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Friend Function EliminarAlumnosBajasBD(alumno As Alumno, estatus As Enumeradores.ESTATUSS) As Integer
        ' Each condition must match, including both baja dates, so alumno.Baja has to be set; a
        ' Baja whose dates differ from the stored row deletes nothing.
        Dim query = "DELETE FROM AlumnosBajas
                                  WHERE 
                                    clave_unica = @claveUnica AND 
                                    clave_estatus = @estatus AND 
                                    fecha_inicio_baja = @fechaInicio AND 
                                    fecha_final_baja = @fechaFin AND 
                                    clave_carrera = @carrera AND 
                                    clave_plan_estudios = @plan AND 
                                    generacion = @generacion;"


        ' Reading alumno.Baja here throws if the student was loaded without a matching baja row,
        ' because ConstruirAlumnos leaves Baja unset in that case.
        Dim comandoParametros As New Dictionary(Of String, Object) From {
                {"@claveUnica", alumno.ClaveUnica},
                {"@estatus", estatus},
                {"@fechaInicio", alumno.Baja.FechaInicioBaja},
                {"@fechaFin", alumno.Baja.FechaFinalBaja},
                {"@carrera", alumno.PlanEstudio.Carrera.Clave},
                {"@plan", alumno.PlanEstudio.Plan},
                {"@generacion", alumno.Generacion}
            }

        ' The caller treats the returned integer as the number of deleted rows and checks it
        ' against 1.
        Return _consultor.Ejecutar(
            consulta:=query,
            selectPersonalizado:=False,
            tipoResultado:=SqlHelper.Enumeradores.TipoResultado.IntReturn,
            parametros:=comandoParametros)

    End Function

    ''' <summary>
    ''' Unlike the delete, the dates are not sent; the cycle and period come from cicloEscolar.
    ''' </summary>
    Friend Function InsertaAlumnosBajasBD(alumno As Alumno, cicloEscolar As CicloEscolar, estatus As Enumeradores.ESTATUSS) As DataTable
        Dim query = "Insertar_AlumnosBajas"


        ' Parameter names match the command's parameter names, so renaming a key breaks the call.
        Dim comandoParametros As New Dictionary(Of String, Object) From {
                {"@clave_unica", alumno.ClaveUnica},
                {"@clave_carrera", alumno.PlanEstudio.Carrera.Clave},
                {"@clave_plan_estudios", alumno.PlanEstudio.Plan},
                {"@generacion", alumno.Generacion},
                {"@clave_ciclo_escolar", cicloEscolar.Ciclo},
                {"@periodo", cicloEscolar.Periodo},
                {"@estatus", estatus}
            }

        ' The conversion throws if the call returns something other than a DataTable. Nothing
        ' passes through and fails later in the caller at Rows.
        Return _consultor.Ejecutar(
            consulta:=query,
            selectPersonalizado:=True,
            tipoResultado:=SqlHelper.Enumeradores.TipoResultado.ReturnDataTable,
            parametros:=comandoParametros)

    End Function


End Class
