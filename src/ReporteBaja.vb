''' <summary>
''' Builds a report message from a set of subjects. It takes FechaActa and ClaveMateria from the
''' entry with the latest FechaActa. ToString joins the distinct subject names with commas and cuts
''' that text to 1500 characters. It then appends the names after the message and a fixed separator.
''' </summary>
Friend Class ReporteBaja
    Friend ReadOnly Property Mensaje As String
    Friend ReadOnly Property MateriasReporte As HashSet(Of MateriaReporte)
    Friend ReadOnly Property FechaActa As Date
    Friend ReadOnly Property ClaveMateria As Integer
    Public Sub New()
    End Sub
    Public Sub New(mensaje As String, materiasReporte As HashSet(Of MateriaReporte))
        Me.Mensaje = mensaje
        Me.MateriasReporte = materiasReporte
        Dim ultimoReporte = materiasReporte.OrderByDescending(Function(m) m.FechaActa).FirstOrDefault()
        Me.FechaActa = ultimoReporte.FechaActa
        Me.ClaveMateria = ultimoReporte.ClaveMateria
    End Sub
    Friend Overloads Function ToString()
        Dim materias As String = String.Join(", ", (From m In Me.MateriasReporte Select m.Nombre).Distinct().ToArray())
        materias = If(materias.Length > 1500, materias.Substring(0, 1500), materias)
        Return Mensaje & " \  \ MATERIAS.-  \ " & materias
    End Function
End Class
