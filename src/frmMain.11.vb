Imports C1.Win.C1Chart
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

End Class
