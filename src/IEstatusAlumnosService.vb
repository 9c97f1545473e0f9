' Defines the two operations of the status process: fetching candidate students, then processing
' each one against the same cycle.
Imports Calcular_Ciclo_Periodo

Interface IEstatusAlumnosService
    Function ObtenerAlumnos(cicloEscolar As CicloEscolar, Optional claveUnica As String = Nothing, Optional carrera As String = Nothing, Optional plan As Short? = Nothing, Optional generacion As Short? = Nothing, Optional areaEspecializacion As Short? = Nothing) As List(Of Alumno)
    Sub ProcesarAlumno(ByRef alumno As Alumno, cicloEscolar As CicloEscolar)
End Interface
