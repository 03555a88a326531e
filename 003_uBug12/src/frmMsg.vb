Partial Public Class frmMsg

	''' <summary>
	''' Shown centered, without a control box or taskbar entry.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

End Class
