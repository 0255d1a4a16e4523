#Region "Namespaces"
Imports System.IO.Path
Imports Microsoft.VisualBasic.Compatibility
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Component Builder Generated"
#End Region

End Class
