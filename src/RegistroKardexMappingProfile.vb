''' <summary>
''' Converts transcript DTOs into RegistroKardex objects field by field. MapList applies Map to each
''' DTO in order, and EstatusAlumnosQuery.ConstruirAlumnos calls it on each student's grouped kardex
''' rows.
''' </summary>
Friend Class RegistroKardexMappingProfile
    ''' <summary>
    ''' Maps one transcript row. The DTO's ClaveTipoExamen becomes the exam type.
    ''' </summary>
    Friend Shared Function Map(dto As RegistroKardexDTO) As RegistroKardex
        Return New RegistroKardex(
                claveMateria:=dto.ClaveMateria,
                Nombre:=dto.Nombre,
                ciclo:=dto.Ciclo,
                periodo:=dto.Periodo,
                claveTipoExamen:=dto.ClaveTipoExamen,
                calificacion:=dto.Calificacion,
                estadoMateria:=dto.EstadoMateria,
                numeroOportunidad:=dto.NumeroOportunidad,
                idModalidadSd:=dto.IdModalidadSd,
                fechaActa:=dto.FechaActa,
                examenesPermitidos:=dto.ExamenesPermitidos,
                permiteRegularizacion:=dto.PermiteRegularizacion
            )
    End Function

    ''' <summary>
    ''' An empty list gives an empty result, and a Nothing list fails at the For Each.
    ''' </summary>
    Friend Shared Function MapList(registrosDTO As List(Of RegistroKardexDTO)) As List(Of RegistroKardex)
        Dim lista As New List(Of RegistroKardex)

        For Each registro In registrosDTO
            lista.Add(Map(registro))
        Next

        Return lista
    End Function

End Class
