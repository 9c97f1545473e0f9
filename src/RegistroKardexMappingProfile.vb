Friend Class RegistroKardexMappingProfile
    ''' <summary>
    ''' Maps one transcript row. The DTO's Nombre becomes nombreMateria and ClaveTipoExamen
    ''' becomes the exam type.
    ''' </summary>
    Friend Shared Function Map(dto As RegistroKardexDTO) As RegistroKardex
        Dim registro = New RegistroKardex(
                claveMateria:=dto.ClaveMateria,
                nombreMateria:=dto.Nombre,
                ciclo:=dto.Ciclo,
                periodo:=dto.Periodo,
                tipo:=dto.ClaveTipoExamen,
                calificacion:=dto.Calificacion,
                situacion:=dto.EstadoMateria,
                numeroOportunidad:=dto.NumeroOportunidad,
                modalidadSD:=dto.IdModalidadSd,
                fecha:=dto.FechaActa,
                examenes:=dto.ExamenesPerimitidos,
                permiteRegularizacion:=dto.PermiteRegularizacion
            )
        Return registro
    End Function

    ''' <summary>
    ''' Gives one RegistroKardex per DTO in the same order; an empty list gives an empty list.
    ''' </summary>
    Friend Shared Function MapList(registrosDTO As List(Of RegistroKardexDTO)) As List(Of RegistroKardex)
        Dim lista As New List(Of RegistroKardex)

        For Each registro In registrosDTO
            lista.Add(Map(registro))
        Next

        Return lista
    End Function

End Class
