Imports ActiproSoftware.WinUICore.ColorPicker

Namespace ColorButton
    ''' <summary>
    ''' A button showing a colour; clicking it lets the user pick another, which raises
    ''' ColorChanged.
    ''' </summary>
    Public Class ColorButton
        Inherits Button

        Public Event ColorChanged(ByVal sender As Object, ByVal e As ColorChangeEventArgs)
        Private mColor As Color = Color.Black

        Public Property Color() As Color
            Get
                Return mColor
            End Get
            Set(ByVal Value As Color)
                ' Setting the colour it already has returns here, so it neither repaints nor
                ' raises ColorChanged.
                If Value = mColor Then Return
                mColor = Value
                Invalidate()
                RaiseEvent ColorChanged(Me, New ColorChangeEventArgs(Value))
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Dim Dialog As New ColorDialog
            Dialog.Color = mColor
            ' The property is set rather than mColor, so a different pick repaints and raises
            ' ColorChanged; Cancel changes nothing.
            If Dialog.ShowDialog(Me) = DialogResult.OK Then Color = Dialog.Color
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using Fill As New SolidBrush(mColor)
                ' The swatch is inset 4 pixels, so a 75 by 23 button gets a 66 by 14 rectangle at
                ' (4,4).
                e.Graphics.FillRectangle(Fill, 4, 4, Width - 9, Height - 9)
            End Using
        End Sub
    End Class
End Namespace
