''' <summary>
''' Copies the start date, end date and status key of a BajaAlumnoDTO into a new BajaAlumno.
''' </summary>
Friend Class BajaAlumnoMappingProfile
    Public Shared Function Map(dto As BajaAlumnoDTO) As BajaAlumno
        Return New BajaAlumno(
                fechaInicioBaja:=dto.FechaInicioBaja,
                fechaFinalBaja:=dto.FechaFinalBaja,
                claveEstatus:=dto.ClaveEstatus
            )
    End Function

End Class
