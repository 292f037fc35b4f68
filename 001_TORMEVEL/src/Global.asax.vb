Option Explicit On

''' <summary>
''' The web application. On start it creates the application database object from the settings
''' (or the connection file) and loads what the pages read from application state.
''' </summary>
Public Class clsGlobal
    Inherits System.Web.HttpApplication

    Private Sub Application_Start(ByVal sender As Object, ByVal e As System.EventArgs)
        LoadApplication(Application)
    End Sub

    ''' <summary>Loads the application state from gobjDatabase (made from the settings when there is none yet).</summary>
    Public Shared Sub LoadApplication(ByVal Application As System.Web.HttpApplicationState)
        If gobjDatabase Is Nothing Then gobjDatabase = clsDatabaseBase.GetInstance()
        gobjDatabase.TableInfo = New clsTableInfo
        frmLoadApplication.LoadTableInfo(gobjDatabase, gobjDatabase.TableInfo)
        frmLoadApplication.LoadAppVariables(Application, True)
        Application("Tables") = gobjDatabase.TableInfo.Tables
        frmLoadApplication.CreateK1BaseImages(gobjDatabase.TableInfo.Tables, Application)
        frmLoadApplication.CreateViewDictionary(Application)
        frmLoadApplication.CreateUserFunctionDictionary(gobjDatabase, Application)
        frmLoadApplication.CreateHelpDictionary(gobjDatabase, Application)
        frmLoadApplication.UpdateCaches(Application, gobjDatabase)
    End Sub

End Class
