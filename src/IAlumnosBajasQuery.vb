' Defines the storage operations that insert or delete a student's drop record for a given status.
Imports Calcular_Ciclo_Periodo

Interface IAlumnosBajasQuery
    Function InsertaAlumnosBajas(alumno As Alumno, cicloEscolar As CicloEscolar, estatus As Enumeradores.ESTATUSS) As Boolean
    Function EliminarAlumnosBajas(alumno As Alumno, estatus As Enumeradores.ESTATUSS) As Boolean
End Interface
