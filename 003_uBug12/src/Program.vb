''' <summary>
''' Runs the application's message loop with the Splash form as its start.
''' </summary>
Module Program
    Sub Main()
        Application.Run(New Splash)
    End Sub
End Module
