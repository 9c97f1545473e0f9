''' <summary>
''' Representa a una carrera por su clave y nombre
''' </summary>
Public Class Carrera

    ''' <summary>
    ''' Clave de la carrera
    ''' </summary>
    Public ReadOnly Clave As String

    ''' <summary>
    ''' Nombre de la carrera
    ''' </summary>
    Public ReadOnly Nombre As String

    ''' <summary>
    ''' Crea un nuevo objeto de tipo <see cref="Carrera"/>
    ''' </summary>
    Public Sub New(clave As String, nombre As String)

        ' Clave and Nombre are read-only and can be set only here. Neither value is checked, so
        ' Nothing is stored as given.
        Me.Clave = clave
        Me.Nombre = nombre

    End Sub

End Class
