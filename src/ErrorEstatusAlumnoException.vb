''' <summary>
'''     Excepcion personalizada para los errores de estatus en los alumnos
''' </summary>
Public Class ErrorEstatusAlumnoException
    Inherits Exception

    ''' <summary>
    '''     Clave unica del alumno
    ''' </summary>
    Public ReadOnly Property ClaveUnica As Long

    ''' <summary>
    ''' The student's key here is a Long, while Alumno holds it as a String.
    ''' </summary>
    Public Sub New(claveUnica As Long, mensaje As String)
        MyBase.New(mensaje)
        _ClaveUnica = claveUnica
    End Sub

    ''' <summary>
    ''' The inner exception keeps the original cause attached to the error.
    ''' </summary>
    Public Sub New(claveUnica As Long, mensaje As String, inner As Exception)
        MyBase.New(mensaje, inner)
        _ClaveUnica = claveUnica
    End Sub
End Class
