Option Explicit On

''' <summary>
''' The web application. On start it creates the application database object from the settings
''' (or the connection file) and loads what the pages read from application state.
''' </summary>
Public Class clsGlobal
    Inherits System.Web.HttpApplication

    Private Sub Application_Start(ByVal sender As Object, ByVal e As System.EventArgs)
        gobjDatabase = clsDatabaseBase.GetInstance()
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
