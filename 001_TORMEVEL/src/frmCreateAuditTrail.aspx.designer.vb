Option Strict On
Option Explicit On

Partial Public Class frmCreateAuditTrail

End Class
