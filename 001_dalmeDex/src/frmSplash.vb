Partial Public Class frmSplash

    Public Done As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Splash stays through the first 2000 ms tick at least, then rechecks Done every 500 ms.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Done Then
            Me.Dispose()
        Else
            Timer1.Interval = 500
        End If
    End Sub

End Class
