''' <summary>
''' Holds a student's withdrawal period and its status, built from a numeric status code;
''' Alumno.ExisteRegistroBaja turns true once one is attached, and ToString shows the status
''' description with both dates.
''' </summary>
Friend Class BajaAlumno

    Friend Property FechaInicioBaja As Date

    Friend Property FechaFinalBaja As Date

    Friend Property ClaveEstatus As ESTATUSS

    Public Sub New()

    End Sub

    Public Sub New(fechaInicioBaja As Date, fechaFinalBaja As Date, claveEstatus As Short)
        Me.FechaInicioBaja = fechaInicioBaja
        Me.FechaFinalBaja = fechaFinalBaja
        Me.ClaveEstatus = CType(claveEstatus, ESTATUSS)
    End Sub

    Friend Function ToString() As Object
        Return $"Estatus: {ClaveEstatus.GetDescription} - {FechaInicioBaja.ToShortDateString} al {FechaFinalBaja.ToShortDateString}"
    End Function
End Class
