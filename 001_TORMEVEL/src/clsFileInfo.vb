Imports System.Web
Imports System.IO
Imports System.Security.Permissions

''' <summary>
''' Describes one uploaded file held in the temp folder during a session; the shared methods save
''' and append its bytes, keep per-session collections in application state and delete the files.
''' </summary>
Public Class clsFileInfo

#Region "Declarations"

  Private m_strFileName As String
  ''' <summary>
  ''' Name the upload came with; SaveTempFileForProfile uses it to name the saved copy.
  ''' </summary>
  Private m_strOriginalFileName As String
  Private m_strContentType As String
  Private m_intSize As Long
  ''' <summary>
  ''' Full path, used for reading, appending and deleting the file.
  ''' </summary>
  Private m_strFileAndPath As String
  ''' <summary>
  ''' Page the file belongs to; the page overload of CleanTempFolder deletes by it.
  ''' </summary>
  Private m_intPageIndex As Integer
  Private m_strFieldID As String
  Private m_strOriginalPath As String

#End Region

#Region "Constructors"

  Public Sub New()

  End Sub

  Public Sub New(ByVal strFileName As String, ByVal strContentType As String, ByVal intSize As Integer, _
                          ByVal intPageIndex As Integer, ByVal strFieldID As String, ByVal dtCreated As Date, _
                          ByVal strOriginalPath As String)


    ' The full path is kept as given and FileName holds only its last part, so "C:\temp\a.pdf"
    ' gives FileName "a.pdf".
    Me.FileAndPath = strFileName
    m_strFileName = Path.GetFileName(strFileName)
    m_strContentType = strContentType
    m_intSize = intSize
    m_intPageIndex = intPageIndex
    m_strFieldID = strFieldID
    m_strOriginalPath = strOriginalPath

  End Sub

  ''' <summary>
  ''' Same as the shorter constructor, plus the original file name; with the shorter one
  ''' OriginalFileName stays Nothing.
  ''' </summary>
  Public Sub New(ByVal strFileName As String, ByVal strContentType As String, ByVal intSize As Integer, _
                                          ByVal intPageIndex As Integer, ByVal strFieldID As String, ByVal dtCreated As Date, _
                                          ByVal strOriginalPath As String, ByVal strOriginalFileName As String)


    Me.FileAndPath = strFileName
    m_strFileName = Path.GetFileName(strFileName)
    m_strContentType = strContentType
    m_intSize = intSize
    m_intPageIndex = intPageIndex
    m_strFieldID = strFieldID
    m_strOriginalPath = strOriginalPath
    m_strOriginalFileName = strOriginalFileName

  End Sub
#End Region

#Region "Properties"
  '--------------------------------------------------------------------------------------------------------------------------------
  Public Property FileAndPath() As String
    '--------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_strFileAndPath
    End Get
    Set(ByVal Value As String)
      m_strFileAndPath = Value
    End Set
  End Property
  '--------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property FileName() As String
    '--------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_strFileName
    End Get

  End Property
  '--------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property ContentType() As String
    '--------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_strContentType
    End Get

  End Property
  '--------------------------------------------------------------------------------------------------------------------------------
  Public Property Size() As Long
    '--------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_intSize
    End Get
    Set(ByVal Value As Long)
      m_intSize = Value
    End Set
  End Property
  '--------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property DateCreated() As DateTime
    '--------------------------------------------------------------------------------------------------------------------------------
    Get

    End Get

  End Property
  '--------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property PageIndex() As Integer
    '--------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_intPageIndex
    End Get

  End Property
  '--------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property FieldID() As String
    '--------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_strFieldID
    End Get

  End Property
  '--------------------------------------------------------------------------------------------------------------------------------
  Public ReadOnly Property OriginalPath() As String
    '--------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_strOriginalPath
    End Get

  End Property

  Public ReadOnly Property OriginalFileName() As String
    '--------------------------------------------------------------------------------------------------------------------------------
    Get
      Return m_strOriginalFileName
    End Get

  End Property

#End Region

#Region "Methods"
  '--------------------------------------------------------------------------------------------------------------------------------
  Function GetArrayBytesFromFile() As Byte()
    '--------------------------------------------------------------------------------------------------------------------------------
    Dim fs As FileStream
    Dim arr() As Byte
    Dim intLength As Integer
    ' The buffer is sized from Size, not from the file, so Size must already hold the file's
    ' length; Size 0 gives ReDim arr(-1), an empty array.
    ReDim arr(Me.Size - 1)

    fs = New FileStream(Me.FileAndPath, FileMode.Open, FileAccess.Read)

    ' One Read of up to Size bytes from the start of the file at FileAndPath.
    intLength = fs.Read(arr, 0, Me.Size)

    fs.Close()


    Return arr


  End Function

#Region "Shared Methods - Profile File Handling"

  ''' <summary>
  ''' Writes arrBytes to a new file in the temp folder named from the session ID, field ID and
  ''' original file name joined by underscores, and returns its full path; an existing file of that
  ''' name is overwritten.
  ''' </summary>
  Shared Function SaveTempFileForProfile(ByVal objFileInfo As clsFileInfo, ByVal arrBytes As Byte(), ByVal strSessionID As String, ByVal strPageIndex As String, ByVal strFieldID As String) As String

    Dim strPath As String
    Dim strFolder As String
    Dim fs As FileStream

    ' The session ID is appended straight to this folder string, so the folder must end with a
    ' directory separator for the file to land inside it.
    strFolder = gSysDir & gcTEMPFOLDER
    strPath = strFolder

    If Not Directory.Exists(strPath) Then
      Directory.CreateDirectory(strPath)
    End If

    strPath &= strSessionID & "_" & strFieldID & "_"
    ' Only the name part of the original is used, so "C:\docs\cv.doc" with session "abc" and field
    ' "12" gives "abc_12_cv.doc".
    strPath &= Path.GetFileName(objFileInfo.OriginalFileName)

    ' The file's resolved directory must equal the temp folder, compared without trailing
    ' separators and ignoring case; a path that resolves anywhere else throws before anything is
    ' written.
    If Not String.Equals(Path.GetDirectoryName(Path.GetFullPath(strPath)), _
                         Path.GetFullPath(strFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar), _
                         StringComparison.OrdinalIgnoreCase) Then
      Throw New UnauthorizedAccessException("The file path lies outside the temporary folder.")
    End If

    fs = New FileStream(strPath, FileMode.Create, FileAccess.Write)

    fs.Write(arrBytes, 0, arrBytes.Length)

    fs.Close()

    Return strPath

  End Function

  ''' <summary>
  ''' Adds a later chunk to the file at FileAndPath; Append mode writes at the end and creates the
  ''' file if it is missing.
  ''' </summary>
  Shared Sub AppendToTempFileForProfile(ByVal objFileInfo As clsFileInfo, ByVal arrBytes As Byte())

    Dim fs As FileStream

    fs = New FileStream(objFileInfo.FileAndPath, FileMode.Append, FileAccess.Write)

    fs.Write(arrBytes, 0, arrBytes.Length)

    fs.Close()

  End Sub

  Public Shared Sub AddFileInfoCollectionToApplication(ByVal Application As HttpApplicationState, ByVal strSessionID As String, ByVal strFieldID As String, ByVal objFileInfo As clsFileInfo)
    '-------------------------------------------------------------------------------------------------------


    Dim colFileInfos As clsFileInfoCollection

    ' The read, change and write are one step for the whole application.
    Application.Lock()
    ' Finally makes UnLock run even if Add throws, so the application state is not left locked.
    Try
      ' One clsFileInfoCollection per session, stored in application state under the session ID
      ' and keyed inside by field ID.
      colFileInfos = CType(Application.Item(strSessionID), clsFileInfoCollection)

      If colFileInfos Is Nothing Then
        colFileInfos = New clsFileInfoCollection
      End If

      colFileInfos.Add(objFileInfo, strFieldID)

      ' Written back so a collection created above is stored; for an existing one this stores the
      ' same object again.
      Application.Item(strSessionID) = colFileInfos
    Finally
      Application.UnLock()
    End Try


  End Sub

  ''' <summary>
  ''' Returns Nothing when the session has no collection; otherwise the collection's entry for the
  ''' field ID.
  ''' </summary>
  Public Shared Function GetFileInfo(ByVal Application As HttpApplicationState, ByVal strSessionID As String, ByVal strFieldID As String) As clsFileInfo
    '-------------------------------------------------------------------------------------------------------
    Dim objFileInfo As clsFileInfo
    Dim colFileInfos As clsFileInfoCollection

    colFileInfos = CType(Application.Item(strSessionID), clsFileInfoCollection)

    If colFileInfos Is Nothing Then Return Nothing

    objFileInfo = colFileInfos.Item(strFieldID)

    Return objFileInfo

  End Function

  ''' <summary>
  ''' Deletes the file of every entry in the session's collection; the entries stay in application
  ''' state, and File.Delete does not throw for a file that is already gone.
  ''' </summary>
  Public Shared Sub CleanTempFolder(ByVal Application As HttpApplicationState, ByVal strSessionID As String)
    '-------------------------------------------------------------------------------------------------------
    Dim objFileInfo As clsFileInfo
    Dim colFileInfos As clsFileInfoCollection
    Dim strPath As String

    colFileInfos = CType(Application.Item(strSessionID), clsFileInfoCollection)

    If Not colFileInfos Is Nothing Then
      For Each objFileInfo In colFileInfos.Values
        File.Delete(objFileInfo.FileAndPath)
        strPath = Path.GetDirectoryName(objFileInfo.FileAndPath)
      Next

    End If

  End Sub

  ''' <summary>
  ''' Like the session overload, but deletes only entries whose PageIndex equals intPageIndex.
  ''' </summary>
  Public Shared Sub CleanTempFolder(ByVal Application As HttpApplicationState, ByVal strSessionID As String, ByVal intPageIndex As Integer)
    '-------------------------------------------------------------------------------------------------------
    Dim objFileInfo As clsFileInfo
    Dim colFileInfos As clsFileInfoCollection
    Dim strPath As String

    colFileInfos = CType(Application.Item(strSessionID), clsFileInfoCollection)

    If Not colFileInfos Is Nothing Then
      For Each objFileInfo In colFileInfos.Values
        If objFileInfo.PageIndex = intPageIndex Then
          File.Delete(objFileInfo.FileAndPath)
          strPath = Path.GetDirectoryName(objFileInfo.FileAndPath)

        End If

      Next

    End If

  End Sub

  ''' <summary>
  ''' Deletes every file directly in the temp folder, whatever session it belongs to; subfolders are
  ''' left alone, and GetFiles throws DirectoryNotFoundException if the folder does not exist.
  ''' </summary>
  Public Shared Sub CleanTempFolder(ByVal Application As HttpApplicationState)
    '-------------------------------------------------------------------------------------------------------
    Dim dirTemp As DirectoryInfo
    Dim objFiles As System.IO.FileInfo(), objFile As System.IO.FileInfo

    dirTemp = New DirectoryInfo(gSysDir & gcTEMPFOLDER)
    objFiles = dirTemp.GetFiles()

    For Each objFile In objFiles
      File.Delete(objFile.FullName)
    Next

  End Sub


#End Region


#End Region

End Class
