Imports Calcular_Ciclo_Periodo

''' <summary>
''' Proceso: Validar baja
''' Clase con la logica de los alumnos que estan de baja o no tienen materias inscritas.
''' </summary>
Friend Class AlumnosBajasService
    Implements IAlumnosBajasService

    Private ReadOnly _facultad As String
    Private ReadOnly _query As IAlumnosBajasQuery
    ''' <summary>
    ''' {0} receives the ToString of the student's existing dismissal record.
    ''' </summary>
    Private Const CADENA_BAJA_CON_MATERIAS_INSCRITAS As String = "Se tiene una baja registrada pero tiene materias inscritas. {0}"

    Public Sub New(query As IAlumnosBajasQuery, facultad As String)
        _query = query
        _facultad = facultad
    End Sub

    ''' <summary>
    ''' Verifica si tiene baja y solo la pone si tiene materias inscritas.
    ''' </summary>
    ''' <param name="alumno"></param>
    ''' <param name="cicloEscolar"></param>
    ''' <returns>Boolean</returns>
    Friend Function ValidarBaja(alumno As Alumno, cicloEscolar As CicloEscolar) As Boolean Implements IAlumnosBajasService.ValidarBaja

        ' Returns True only when NuevoEstatus was set by this method, either copied from the
        ' existing record or set to enrolled-without-subjects.
        Dim tieneInscripciones As Boolean = alumno.TieneInscripciones
        Dim existeRegistroBaja As Boolean = alumno.ExisteRegistroBaja
        Dim quitoBajaYAgrego As Boolean = False

        ' An existing dismissal record decides the outcome first. Only a record whose status is
        ' neither enrolled nor new admission, held by a student with no subjects, falls through to
        ' the payment check below.
        If existeRegistroBaja Then
            If EstatusHelper.EsInscrito(alumno.Baja.ClaveEstatus) OrElse
                alumno.Baja.ClaveEstatus = Enumeradores.ESTATUSS.NUEVO_INGRESOO Then

                ' An enrolled-without-subjects record whose student now has subjects is deleted
                ' and the status is left unchanged (False). Any other enrolled or new-admission
                ' record keeps its status, which is copied to NuevoEstatus.
                If (tieneInscripciones) AndAlso
                    alumno.Baja.ClaveEstatus = Enumeradores.ESTATUSS.INSCRITO_NO_MATERIAS Then

                    EliminarAlumnosBajas(alumno, Enumeradores.ESTATUSS.INSCRITO_NO_MATERIAS)
                    ' si se comporto de manera extraña, esta bajado en 99 y tiene materias inscritas
                    Return False
                Else

                    'existe registro de baja y no tiene materias inscritas

                    alumno.NuevoEstatus = alumno.Baja.ClaveEstatus
                    quitoBajaYAgrego = True
                    Return quitoBajaYAgrego
                End If
            Else
                ' A dismissal status other than enrolled or new admission, together with enrolled
                ' subjects, stops this student with an exception.
                If tieneInscripciones Then
                    Dim bajaErr As String = String.Format(CADENA_BAJA_CON_MATERIAS_INSCRITAS, alumno.Baja.ToString)
                    Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, bajaErr)
                End If
            End If
        End If

        ' A student with no subjects who has paid gets an enrolled-without-subjects record and
        ' that status. The insert runs first and throws on failure, so NuevoEstatus is set only
        ' once the record exists.
        If Not tieneInscripciones AndAlso alumno.RealizoPago Then

            'inserta la baja
            InsertaAlumnosBajas(alumno, cicloEscolar, Enumeradores.ESTATUSS.INSCRITO_NO_MATERIAS)
            'pone baja al alumno
            alumno.NuevoEstatus = Enumeradores.ESTATUSS.INSCRITO_NO_MATERIAS
            quitoBajaYAgrego = True
            Return quitoBajaYAgrego
        End If

        Return quitoBajaYAgrego

    End Function

    ''' <summary>
    ''' Inserta un registro en la base de datos de la facultad y en la tabla de AlumnosBajas
    ''' </summary>
    ''' <param name="alumno">Entitad: Alumno</param>
    ''' <param name="cicloEscolar">Entidad: Ciclo y periodo del sistema</param>
    ''' <param name="estatus"></param>
    ''' <returns type="boolean"></returns>
    Friend Function InsertaAlumnosBajas(alumno As Alumno, cicloEscolar As CicloEscolar, estatus As Enumeradores.ESTATUSS) As Boolean Implements IAlumnosBajasService.InsertaAlumnosBajas

        ' A False result from the query is turned into an exception, so a failed insert never
        ' passes silently.
        Dim resultado As Boolean = _query.InsertaAlumnosBajas(alumno, cicloEscolar, estatus)

        If Not resultado Then
            Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, "Ocurrió un error al insertar el registro de alumnos bajas.")
        End If
        Return resultado

    End Function

    ''' <summary>
    ''' Elimina de la base de datos en la tabal Alumnos_Bajas y cambia el estatus in-activo a activo en en la base de datos de la facultad 
    ''' </summary>
    ''' <param name="alumno">Contiene informacion del alumno</param>
    ''' <param name="estatus"></param>
    ''' <returns></returns>
    Friend Function EliminarAlumnosBajas(alumno As Alumno, estatus As Enumeradores.ESTATUSS) As Boolean Implements IAlumnosBajasService.EliminarAlumnosBajas

        ' A False result from the query is turned into an exception, so a failed delete never
        ' passes silently.
        Dim yaSePoneActivo As Boolean = _query.EliminarAlumnosBajas(alumno, Enumeradores.ESTATUSS.INSCRITO_NO_MATERIAS)

        If Not yaSePoneActivo Then
            Throw New ErrorEstatusAlumnoException(alumno.ClaveUnica, "Ocurrió un error al eliminar el registro de alumnos bajas.")
        End If
        Return yaSePoneActivo

    End Function

End Class
