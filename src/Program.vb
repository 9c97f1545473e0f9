Module Program
    ''' <summary>
    ''' Opens the window for the faculty whose code is the first argument, such as 015.
    ''' </summary>
    Sub Main(args As String())
        Application.Run(New FActualizar(My.MySettings.Default.conexion, args(0)))
    End Sub
End Module
