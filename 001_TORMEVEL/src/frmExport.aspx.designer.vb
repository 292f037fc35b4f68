Option Strict On
Option Explicit On

Partial Public Class frmExport

End Class
