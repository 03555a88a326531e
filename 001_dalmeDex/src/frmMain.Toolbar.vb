Partial Public Class frmMain
#Region "TOOLBAR DECLARATIONS"
#End Region

#Region " CONTEXT MENUS "
#End Region

End Class
