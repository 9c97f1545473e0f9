Imports SqlHelper

''' <summary>
''' The stand-in escolar database that stubs/start-db.sh starts, loaded with datos.sql.
''' </summary>
Friend Module BaseDatos
    Friend Const Conexion = "Host=127.0.0.1;Port=5433;Database=escolar;Username=postgres"

    Friend Sub CargaDatos()
        Consulta(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "datos.sql")))
    End Sub

    Friend Function Consulta(sql As String) As DataTable
        Return New ConsultorSQL(Conexion).Ejecutar(sql, False, SqlHelper.Enumeradores.TipoResultado.Tabla, New Dictionary(Of String, Object))
    End Function

    ''' <summary>
    ''' The status now stored for each student.
    ''' </summary>
    Friend Function Estatus() As Dictionary(Of String, ESTATUSS)
        Return Consulta("SELECT clave_unica, clave_estatus FROM AlumnosCarreras").Rows.Cast(Of DataRow)().
            ToDictionary(Function(r) CStr(r(0)), Function(r) CType(r(1), ESTATUSS))
    End Function
End Module
