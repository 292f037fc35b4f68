Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel

Imports System.Diagnostics
Imports System.Web
Imports System.Web.Services

'''<summary>
''' --------------------------------------------------------------------------------
''' A Web Service interface used to send error reports from local clients
''' ---------------------------------------------------------------------------------
'''</summary>

<System.Web.Services.WebService(Namespace:="http://localhost/TORMEVEL/ErrorReporter")> _
Public Class ErrorReporter
    Inherits TORMEVEL.WebService.clsWebServiceBase

#Region " Web Service Designer Generated Code "

    ''' <summary>
    ''' ErrorReporter declares no web methods of its own and exposes the ones inherited from
    ''' clsWebServiceBase, such as REPORT_ERROR. ASP.NET needs this public parameterless
    ''' constructor to create the service.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    'Required by the Web Service Designer
    'NOTE: The following procedure is required by the Web Service Designer
    'It can be modified using the Web Service Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    'Required by the Web Service Designer
    Private components As IContainer

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    End Sub


#End Region


End Class
