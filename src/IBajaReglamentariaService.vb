' Defines the single check that decides whether a student meets regulatory drop conditions in a
' cycle.
Imports Calcular_Ciclo_Periodo

Interface IBajaReglamentariaService
    Function ValidarCondicionesBajaReglamentaria(alumno As Alumno, cicloEscolar As CicloEscolar) As Boolean
End Interface
