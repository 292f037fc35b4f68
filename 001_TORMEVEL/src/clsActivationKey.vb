Imports System.IO

''' <summary> An activation key contains the unique licence key for the Omnis 7 runtime applications within an installation. 
 ''' If this key does not exist or contains the wrong data the client applications will refuse to run.</summary>
''' <remarks>If the activation key file is not available then the single
 ''' instance of the server will not run.</remarks>
Public Class clsActivationKey

	#Region "Member variables"

   Private m_strProductSerialNumber As String
   Private m_strCustomerNumber As String
   Private m_strServerName As String
   Private m_strInstallationDate As String
   Private m_strAdminEmail As String
   Private m_strCustomerName As String

   ' Indicators of whether we loaded the licence file ok or not.
   Private m_blnExists As Boolean

	#End Region

	#Region "Constructor"

   ''' <summary> Create a new ActivationKey object.</summary>
   ''' <remarks></remarks>
   Public Sub New(ByVal strFilePath As String)

     ' Variables
     Dim sReader As StreamReader = Nothing
     ' strLine stays Nothing if the open fails or the file has fewer than two lines, and then
     ' every field stays Nothing.
     Dim strLine As String = Nothing

     ' Try and open the file. 
     ' Discard first line of data which contains general instructions
     ' Read next line and parse it into an array.
     Try
       sReader = New StreamReader(strFilePath)
       sReader.ReadLine()
       strLine = sReader.ReadLine()
       ' Exists is set once both reads complete, so a file with only one line still reports True
       ' while the fields stay Nothing.
       m_blnExists = True
     Catch
       ' Any open or read error ends up here. It is reported only through Exists and is not
       ' rethrown.
       m_blnExists = False
     Finally
       If Not sReader Is Nothing Then
         sReader.Close()
       End If
     End Try

     ' Set the values from the space separated string.
     If Not strLine Is Nothing Then
       ' The fields are fixed-width, separated by single characters: serial 0-6, customer number
       ' 8-14, server 16-29, date 31-41, email 43-92, name 94-143. A line shorter than 144
       ' characters makes Substring throw ArgumentOutOfRangeException out of the constructor.
       m_strProductSerialNumber = strLine.Substring(0, 7)
       m_strCustomerNumber = strLine.Substring(8, 7)
       ' Only the server name, email and customer name are trimmed; the other three keep any
       ' padding.
       m_strServerName = strLine.Substring(16, 14).Trim
       m_strInstallationDate = strLine.Substring(31, 11)
       m_strAdminEmail = strLine.Substring(43, 50).Trim()
       m_strCustomerName = strLine.Substring(94, 50).Trim()
     End If

	End Sub

	#End Region

	#Region "Property accessors"

	''' <summary>
   ''' Get the product serial number field for the license server.
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public ReadOnly Property ProductSerialNumber() As String
		Get
       Return m_strProductSerialNumber
		End Get
	End Property

   ''' <summary>
   ''' Get the customer number field for the license server.
   ''' </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property CustomerNumber() As String
     Get
       Return m_strCustomerNumber
     End Get
   End Property


   ''' <summary>
   ''' Get the server name for the license server.
   ''' </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property ServerName() As String
     Get
       Return m_strServerName
     End Get
   End Property

   ''' <summary>
   ''' Get the installation date for the license server.
   ''' </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property InstallationDate() As String
     Get
       Return m_strInstallationDate
     End Get
   End Property

   ''' <summary>
   ''' Get the administrator email address field for the license server.
   ''' </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property AdminEmail() As String
     Get
       Return m_strAdminEmail
     End Get
   End Property


   ''' <summary>
   ''' Get the customer name field for the license server.
   ''' </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property CustomerName() As String
     Get
       Return m_strCustomerName
     End Get
   End Property

   ''' <summary>
   ''' True if we managed to open and read the file containing the licence details.
   ''' </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property Exists() As Boolean
     Get
       Return m_blnExists
     End Get
   End Property
#End Region


 End Class
