''' <summary>
''' Starts the QuickLoad form and hands it the command-line arguments.
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Application.Run(New frmQuickLoad(args))
    End Sub
End Module
