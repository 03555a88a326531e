''' <summary>
''' Shows a splash while the main form is built from the arguments, then marks the splash done and
''' runs the main form.
''' </summary>
Module Startup

    Private aFrmMain As frmMain
    Private aSplash As frmSplash

    <STAThread()> _
    Public Sub Main(ByVal args() As String)

        aSplash = New frmSplash
        aSplash.Show()
        aSplash.Refresh()
        aFrmMain = New frmMain(args)
        aSplash.Done = True
        System.Windows.Forms.Application.Run(aFrmMain)

    End Sub

End Module
