Option Strict On
Option Explicit On

Partial Public Class frmLoadApplication

End Class
