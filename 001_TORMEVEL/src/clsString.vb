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
  ''' <summary>How many times strPattern occurs in strText from the zero-based position intStart on.</summary>
  Public Shared Function PatternsCount(ByVal strText As String, ByVal strPattern As String, ByVal intStart As Integer) As Integer
    Dim intCount As Integer = 0
    Dim intPos As Integer = strText.IndexOf(strPattern, intStart, StringComparison.Ordinal)
    While intPos >= 0
      intCount += 1
      intPos = strText.IndexOf(strPattern, intPos + strPattern.Length, StringComparison.Ordinal)
    End While
    Return intCount
  End Function

  ''' <summary>
  ''' Replaces in strText up to intOccurrences occurrences of strPattern found from the zero-based
  ''' position intStart on with strReplacement, and returns where the first one stood (-1 when there
  ''' is none). intPass is the caller's pass count, which the replacement itself does not need.
  ''' </summary>
  Public Shared Function ReplacePatternFirstOccurrence(ByRef strText As String, ByVal intPass As Integer, ByVal strPattern As String, ByVal intStart As Integer, ByVal strReplacement As String, ByVal intOccurrences As Integer) As Integer
    Dim intFirst As Integer = strText.IndexOf(strPattern, intStart, StringComparison.Ordinal)
    Dim intPos As Integer = intFirst
    While intPos >= 0 AndAlso intOccurrences > 0
      strText = strText.Substring(0, intPos) & strReplacement & strText.Substring(intPos + strPattern.Length)
      intOccurrences -= 1
      intPos = strText.IndexOf(strPattern, intPos + strReplacement.Length, StringComparison.Ordinal)
    End While
    Return intFirst
  End Function

  Public Shared Function GetItem(ByVal intID As Integer, ByVal objDatabase As clsDatabaseBase) As clsString

    ' CType throws InvalidCastException if GetObjectByID returns anything other than a
    ' clsString.
    Return CType(GetObjectByID(New clsString, intID, objDatabase), clsString)

  End Function

  #End Region

End Class
