Option Strict On
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' Class to represent a string.
''' </summary>
''' <remarks></remarks>
Public Class clsString
  Inherits clsDBObjBase

  #Region "Member variables"

  Private m_colLinkLanguageString As clsLanguageStringDictionary

  #End Region

  #Region "Constructors"

  ''' <summary>
  ''' Create a new string object.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()

    ' Nothing to do yet.

  End Sub

  ''' <summary>
  ''' Create an existing string object.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
    ' This constructor is private, so outside code gets existing strings through GetItem rather
    ' than from a DataRow.
    MyBase.New(objDR, objDatabase)

  End Sub

  #End Region

  #Region "Properties"

  ''' <summary>
  ''' Collection of language strings.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public ReadOnly Property LinkLanguageStrings() As clsLanguageStringDictionary
    Get
      Return m_colLinkLanguageString
    End Get
  End Property

  #End Region

  #Region "Methods"

  ''' <summary>
  ''' Override the Dispose method to allow the object to be purged.
  ''' </summary>
  ''' <remarks></remarks>
  Public Overrides Sub Dispose()

    ' The language strings are disposed before the base class. The field is then cleared, so a
    ' second Dispose call skips them.
    If Not m_colLinkLanguageString Is Nothing Then
      m_colLinkLanguageString.Dispose()
      m_colLinkLanguageString = Nothing
    End If

    ' Base disposal runs last, after this class has released its own collection.
    MyBase.Dispose()

  End Sub

  #End Region

  #Region "Shared methods"

  ''' <summary>
  ''' Get a string.
  ''' </summary>
  ''' <param name="intID">The ID of the string object.</param>
  ''' <param name="objDatabase">The database object.</param>
  ''' <returns>The string object.</returns>
  ''' <remarks></remarks>
  Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsString

    ' CType throws InvalidCastException if GetObjectByID returns anything other than a
    ' clsString.
    Return CType(GetObjectByID(New clsString, intID, objDatabase), clsString)

  End Function

  #End Region

End Class
