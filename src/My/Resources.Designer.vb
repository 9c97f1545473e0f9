Namespace My.Resources

    ''' <summary>
    ''' The project's resources (Resources.resx).
    ''' </summary>
    Friend Module Resources

        Private ReadOnly _resourceManager As New Global.System.Resources.ResourceManager("Actualiza_Inscritos.Resources", GetType(Resources).Assembly)

        ''' <summary>
        ''' The loading picture of FActualizar.
        ''' </summary>
        Friend ReadOnly Property maker() As Global.System.Drawing.Bitmap
            Get
                Return CType(_resourceManager.GetObject("maker"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
