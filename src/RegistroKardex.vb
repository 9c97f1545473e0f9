''' <summary>
''' Holds one graded record of a subject, built by a constructor that trims every text argument and
''' parses exam type, attempt number and modality with CShort. That parsing throws on non-numeric or
''' out-of-range text. A Nothing string argument fails at its Trim call. Three derived flags compare
''' the trimmed fields exactly: Aprobada when EstadoMateria is "A", SinDerecho when Calificacion is
''' "SD", and PresentoExamen for any Calificacion other than "NP". The parameterless constructor
''' leaves every field at its default, so the properties must be assigned afterwards.
''' </summary>
Public Class RegistroKardex
    Friend Property ClaveMateria As Integer
    Friend Property Nombre As String
    Friend Property Ciclo As String
    Friend Property Periodo As String
    Friend Property ClaveTipoExamen As Short
    Friend Property Calificacion As String
    Friend Property EstadoMateria As String
    Friend Property NumeroOportunidad As Short
    Friend Property IdModalidadSd As Short
    Friend Property FechaActa As Date
    Friend Property ExamenesPermitidos As Short
    Friend Property PermiteRegularizacion As Boolean

    Public Sub New()
    End Sub

    Public Sub New(claveMateria As Integer, Nombre As String, Ciclo As String, periodo As String, claveTipoExamen As String, calificacion As String, estadoMateria As String, numeroOportunidad As String,
                   idModalidadSd As String, fechaActa As Date, examenesPermitidos As Short, permiteRegularizacion As Boolean)
        Me.ClaveMateria = claveMateria
        Me.Nombre = Nombre.Trim
        Me.Ciclo = Ciclo.Trim
        Me.Periodo = periodo.Trim
        Me.ClaveTipoExamen = CShort(claveTipoExamen.Trim)
        Me.Calificacion = calificacion.Trim
        Me.EstadoMateria = estadoMateria.Trim
        Me.NumeroOportunidad = CShort(numeroOportunidad.Trim)
        Me.IdModalidadSd = CShort(idModalidadSd.Trim)
        Me.FechaActa = fechaActa
        Me.ExamenesPermitidos = examenesPermitidos
        Me.PermiteRegularizacion = permiteRegularizacion
    End Sub
    Friend ReadOnly Property Aprobada
        Get
            Return EstadoMateria = "A"
        End Get
    End Property
    Friend ReadOnly Property SinDerecho
        Get
            Return Calificacion = "SD"
        End Get
    End Property
    Friend ReadOnly Property PresentoExamen
        Get
            Return Calificacion <> "NP"
        End Get
    End Property

End Class
