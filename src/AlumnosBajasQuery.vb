' Wraps AlumnosBajasRepository and turns its raw results into True/False answers for adding and
' removing a student's baja record. An insert succeeds when the first cell of the returned table
' is above -1, and a delete succeeds only when exactly one row was removed.
Imports Calcular_Ciclo_Periodo

Friend Class AlumnosBajasQuery
    Implements IAlumnosBajasQuery

    Private ReadOnly _repository As AlumnosBajasRepository

    Friend Sub New(repository As AlumnosBajasRepository)
        _repository = repository
    End Sub

    Friend Function InsertaAlumnosBajas(alumno As Alumno, cicloEscolar As CicloEscolar, estatus As Enumeradores.ESTATUSS) As Boolean Implements IAlumnosBajasQuery.InsertaAlumnosBajas
        Dim result = _repository.InsertaAlumnosBajasBD(alumno, cicloEscolar, estatus)

        ' Rows(0) assumes the command returns at least one row, and an empty table throws here.
        Return result.Rows(0)(0) > -1
    End Function

    Friend Function EliminarAlumnosBajas(alumno As Alumno, estatus As Enumeradores.ESTATUSS) As Boolean Implements IAlumnosBajasQuery.EliminarAlumnosBajas
        Dim result = _repository.EliminarAlumnosBajasBD(alumno, estatus)

        ' Zero rows, when no record matches every condition, and more than one row both give
        ' False.
        Return result = 1

    End Function
End Class
