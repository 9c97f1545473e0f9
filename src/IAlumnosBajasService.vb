' Defines the drop service that the status process calls to evaluate a student's drop and to
' remove drop records by status.
Imports Calcular_Ciclo_Periodo

Interface IAlumnosBajasService
    Function ValidarBaja(alumno As Alumno, cicloEscolar As CicloEscolar) As Boolean
    Function InsertaAlumnosBajas(alumno As Alumno, cicloEscolar As CicloEscolar, estatus As Enumeradores.ESTATUSS) As Boolean
    Function EliminarAlumnosBajas(alumno As Alumno, estatus As Enumeradores.ESTATUSS) As Boolean
End Interface
