' Holds the splash form, which has no code of its own here.
Option Strict Off
Option Explicit On
Public Class frmSplash

End Class
