' Defines the student search by cycle and optional filters, and the write that saves a changed
' status.
Imports Calcular_Ciclo_Periodo

Interface IEstatusAlumnosQuery
    Function BuscarAlumnos(cicloEscolar As CicloEscolar, claveUnica As String, carrera As String, plan As Short?, generacion As Short?, areaEspecializacion As Short?) As List(Of Alumno)
    Function ActualizaEdoAlumnosCarreras(alumno As Alumno) As Boolean
End Interface
