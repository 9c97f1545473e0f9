''' <summary>
'''     Representa el resultado de actualizacion de estatus de un alumno
''' </summary>
Public Class AlumnoResult

    ''' <summary>
    '''     Clave unica del alumno
    ''' </summary>
    Public ReadOnly Property ClaveUnica As String

    ''' <summary>
    '''     Nombre del alumno
    ''' </summary>
    Public ReadOnly Property Nombre As String

    ''' <summary>
    '''     Carrera del estudiante
    ''' </summary>
    Public ReadOnly Property Carrera As Carrera

    ''' <summary>
    '''     Plan del estudiante
    ''' </summary>
    Public ReadOnly Property Plan As Integer

    ''' <summary>
    '''     Estatus original del alumno antes de actualizar
    ''' </summary>
    Public ReadOnly Property EstatusOriginal As ESTATUSS

    ''' <summary>
    '''     Estatus con el que se actualizo el alumno
    ''' </summary>
    Public ReadOnly Property NuevoEstatus As ESTATUSS

    ''' <summary>
    '''     Mensaje de error en caso de haber sucedido una excepcion
    ''' </summary>
    Public ReadOnly Property ErrorMensaje As String

    ''' <summary>
    '''     Crea un nuevo objeto de tipo <see cref="AlumnoResult" />
    ''' </summary>
    ''' <param name="claveUnica">Clave unica del alumno</param>
    ''' <param name="nombre">Nombre del alumno</param>
    ''' <param name="carrera">Carrera del alumno</param>
    ''' <param name="plan">Plan de estudios del alumno</param>
    ''' <param name="estatusOriginal">Estatus original del alumno</param>
    Public Sub New(claveUnica As String, nombre As String, carrera As Carrera, plan As Integer,
                   estatusOriginal As ESTATUSS, nuevoEstatus As ESTATUSS, Optional errorMensaje As String = "")

        ' The result is a read-only snapshot of the values passed in, taken at construction time.
        _ClaveUnica = claveUnica
        _Nombre = nombre
        _Carrera = carrera
        ' Plan is an Integer here, while AlumnoKey holds it as a Short.
        _Plan = plan
        _EstatusOriginal = estatusOriginal
        _NuevoEstatus = nuevoEstatus
        ' When no error message is given, this stays an empty string.
        _ErrorMensaje = errorMensaje

    End Sub

End Class
