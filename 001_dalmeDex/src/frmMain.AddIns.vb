#Region "Imports"

Imports System
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Microsoft.Win32

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "     Windows Form Designer code"

#End Region

#Region "Add-In Events"
#End Region

End Class
