''' <summary>
''' Holds a subject's key, name and record date, fixed once built, and joins the key and name into
''' one display line.
''' </summary>
Friend Class MateriaReporte

    Friend ReadOnly Property ClaveMateria As Integer
    Friend ReadOnly Property Nombre As String
    Friend ReadOnly Property FechaActa As Date

    ''' <summary>
    ''' Leaves the key at 0, the name as Nothing and the date at its default.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(clave As Integer, nombre As String, fechaActa As Date)
        _ClaveMateria = clave
        _Nombre = nombre
        _FechaActa = fechaActa
    End Sub

    Friend Function ToString() As Object
        ' For example, key 101 with the name Algebra gives "101 - Algebra".
        Return $"{ClaveMateria} - {Nombre}"
    End Function


End Class
