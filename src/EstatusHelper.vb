''' <summary>
''' Evalúa los estatus del sistema
''' </summary>
Friend NotInheritable Class EstatusHelper

    ''' <summary>
    ''' Contiene estatus que vamos a modificar
    ''' </summary>
    Private Shared ReadOnly _modificables As New HashSet(Of Enumeradores.ESTATUSS) From {
            Enumeradores.ESTATUSS.BAJA_ABANDONO,
            Enumeradores.ESTATUSS.INSCRITO,
            Enumeradores.ESTATUSS.INSCRITO_MOVILIDAD,
            Enumeradores.ESTATUSS.INSCRITO_NO_MATERIAS,
            Enumeradores.ESTATUSS.NUEVO_INGRESOO,
            Enumeradores.ESTATUSS.INSCRITO_SS,
            Enumeradores.ESTATUSS.INSCRITO_PP,
            Enumeradores.ESTATUSS.BAJA_DEFINITIVA_REGLAMENTARIA,
            Enumeradores.ESTATUSS.INSCRITO_CONDICIONADO,
            Enumeradores.ESTATUSS.REINGRESOO
    }

    ''' <summary>
    ''' Contiene los estatus que debemos considerar como "Inscritos"
    ''' </summary>
    Private Shared ReadOnly _inscritos As New HashSet(Of Enumeradores.ESTATUSS) From {
            Enumeradores.ESTATUSS.INSCRITO,
            Enumeradores.ESTATUSS.INSCRITO_MOVILIDAD,
            Enumeradores.ESTATUSS.INSCRITO_NO_MATERIAS,
            Enumeradores.ESTATUSS.INSCRITO_SS,
            Enumeradores.ESTATUSS.INSCRITO_PP,
            Enumeradores.ESTATUSS.INSCRITO_CONDICIONADO
    }

    ''' <summary>
    ''' The private constructor stops instances from being created; only the shared lookups are
    ''' used.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' BAJA_DEFINITIVA, EGRESADO and TITULADO return False, while BAJA_ABANDONO and
    ''' BAJA_DEFINITIVA_REGLAMENTARIA return True.
    ''' </summary>
    Friend Shared Function EsModificable(e As Enumeradores.ESTATUSS) As Boolean
        Return _modificables.Contains(e)
    End Function

    ''' <summary>
    ''' Each status in _inscritos is also in _modificables, so True here implies EsModificable is
    ''' True; NUEVO_INGRESOO and REINGRESOO are modifiable but not counted as enrolled.
    ''' </summary>
    Friend Shared Function EsInscrito(e As Enumeradores.ESTATUSS) As Boolean
        Return _inscritos.Contains(e)
    End Function
End Class
