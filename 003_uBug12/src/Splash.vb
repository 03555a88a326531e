' Shows a splash form that, on Timer1's first tick, opens a new Bug12 form, stops the timer and
' hides itself.
Partial Public Class Splash
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim cls As New Bug12
        cls.Show()
        Timer1.Enabled = False
        Me.Hide()
    End Sub

    Private Sub Splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
