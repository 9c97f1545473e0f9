''' <summary>
''' Objeto que nos permite detectar la existencia de alumnos en duplicados
''' </summary>
Friend NotInheritable Class AlumnoKey

    ''' <summary>
    ''' These four values take part in Equals and GetHashCode. Changing one while the key is in a
    ''' dictionary or set makes the entry unreachable.
    ''' </summary>
    Friend Property ClaveUnica As Long
    Friend Property Carrera As String
    Friend Property Plan As Short
    Friend Property Generacion As Short

    ''' <summary>
    '''     Valor predeterminado
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Crea un nuevo objeto de tipo <see cref="AlumnoKey"/>
    ''' </summary>
    Public Sub New(ClaveUnica As Long, Carrera As String, Plan As Short, Generacion As Short)
        Me.ClaveUnica = ClaveUnica
        Me.Carrera = Carrera
        Me.Plan = Plan
        Me.Generacion = Generacion
    End Sub


    ''' <summary>
    '''     Comprueba que la clave unica, la carrera, el plan y la generacion sean identicos
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        ' The class is NotInheritable, so this type test accepts only exact AlumnoKey instances.
        If obj Is Nothing OrElse Not TypeOf obj Is AlumnoKey Then
            Return False
        End If

        Dim key = CType(obj, AlumnoKey)
        ' Carrera is compared ordinally and case-sensitively. Two Nothing values count as equal.
        Return Me.ClaveUnica = key.ClaveUnica AndAlso
            String.Equals(Me.Carrera, key.Carrera) AndAlso
            Me.Plan = key.Plan AndAlso
            Me.Generacion = key.Generacion
    End Function

    Public Overrides Function GetHashCode() As Integer

        ' The hash is built in a Long so the multiplications cannot overflow. For example, with
        ' all parts hashing to 0 the result is 17 × 23^4 = 4,757,297.
        Dim hash As Long = 17
        hash = hash * 23 + ClaveUnica.GetHashCode()
        hash = hash * 23 + If(Carrera IsNot Nothing, Carrera.GetHashCode(), 0)
        hash = hash * 23 + Plan.GetHashCode()
        hash = hash * 23 + Generacion.GetHashCode()
        ' The mask clears the sign bit, so CInt always gets a value within Integer range.
        Return CInt(hash And Integer.MaxValue)
    End Function

End Class
