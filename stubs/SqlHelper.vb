' Stand-in for the SqlHelper library, which no registry serves: ConsultorSQL runs the program's
' queries and stored procedures against the stand-in escolar database (PostgreSQL, see
' escolar.sql) through Npgsql, in place of SQL Server.
Imports Npgsql

Namespace SqlHelper

    Public Module Enumeradores
        Public Enum TipoResultado
            Tabla
            EscalarSinNulo
            IntReturn
            ReturnDataTable
        End Enum
    End Module

    Public Class ConsultorSQL
        Private ReadOnly _connectionString As String

        Public Sub New(connectionString As String)
            _connectionString = connectionString
        End Sub

        ''' <summary>
        ''' Runs consulta as a stored procedure (selectPersonalizado True) or as SQL text, on a
        ''' connection of its own. Tabla and ReturnDataTable give the result as a DataTable;
        ''' EscalarSinNulo the first cell, or the rows affected when no row comes back; IntReturn
        ''' the rows affected. An Enum value is sent as its underlying integer, as SqlClient does.
        ''' </summary>
        Public Function Ejecutar(consulta As String, selectPersonalizado As Boolean, tipoResultado As TipoResultado, parametros As Dictionary(Of String, Object)) As Object
            Using conexion As New NpgsqlConnection(_connectionString), comando As New NpgsqlCommand(consulta, conexion)
                comando.CommandType = If(selectPersonalizado, CommandType.StoredProcedure, CommandType.Text)
                For Each parametro In parametros
                    Dim valor = parametro.Value
                    If TypeOf valor Is [Enum] Then valor = Convert.ChangeType(valor, [Enum].GetUnderlyingType(valor.GetType()))
                    comando.Parameters.AddWithValue(parametro.Key, valor)
                Next
                conexion.Open()
                If tipoResultado = TipoResultado.IntReturn Then Return comando.ExecuteNonQuery()

                Dim tabla As New DataTable()
                Using lector = comando.ExecuteReader()
                    tabla.Load(lector)
                    If tipoResultado = TipoResultado.EscalarSinNulo Then
                        Return If(tabla.Rows.Count > 0, tabla.Rows(0)(0), lector.RecordsAffected)
                    End If
                End Using
                Return tabla
            End Using
        End Function
    End Class

End Namespace
