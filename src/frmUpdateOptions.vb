''' <summary>
''' Help > Configure Updates... (modLtBod.HelpMenu): the caller fills txtUpdateLocation and
''' chkAutoUpdate, and reads them back when the dialog returns OK.
''' </summary>
Public Class frmUpdateOptions

End Class
