''' <summary>
''' Tallies a batch run over students, with Total fixed when the object is built and left at zero by
''' the parameterless constructor. Each Add call counts one processed student, counts an enrollment
''' when the student is Inscrito, and counts an error when a non-empty message is passed. It then
''' replaces AlumnoProcesado, so that property holds only the latest result.
''' </summary>
Public Class ProgresoProceso
    Public ReadOnly Property Total As Integer
    Private Property _procesados As Integer
    Private Property _inscritos As Integer
    Private Property _errores As Integer
    Public Property AlumnoProcesado As AlumnoResult

    Public ReadOnly Property Procesados As Integer
        Get
            Return Me._procesados
        End Get
    End Property

    Public ReadOnly Property Inscritos As Integer
        Get
            Return Me._inscritos
        End Get
    End Property
    Public ReadOnly Property Errores As Integer
        Get
            Return Me._errores
        End Get
    End Property


    Public Sub New()
    End Sub

    Public Sub New(total As Integer)
        Me.Total = total
        Me._procesados = 0
        Me._inscritos = 0
        Me._errores = 0
    End Sub

    Friend Sub Add(alumno As Alumno, Optional errorMensaje As String = Nothing)
        Me._procesados = Me._procesados + 1
        If (alumno.Inscrito) Then
            Me._inscritos = Me._inscritos + 1
        End If
        If (Not String.IsNullOrEmpty(errorMensaje)) Then
            Me._errores = Me._errores + 1
        End If
        Me.AlumnoProcesado = New AlumnoResult(alumno.ClaveUnica, alumno.Nombre, alumno.PlanEstudio.Carrera, alumno.PlanEstudio.Plan, alumno.EstatusOriginal, alumno.NuevoEstatus, errorMensaje)
    End Sub
End Class
