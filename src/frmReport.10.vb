Option Strict Off
Option Explicit On

Imports C1.Win.C1Chart
Imports Microsoft.Office.Interop
Imports System.ComponentModel
Partial Public Class frmReport
#Region " Global declarations "
	Inherits System.Windows.Forms.Form


#End Region
	
End Class
