' Describes one named parameter: its TypeCode, its value, whether it is optional and a default
' value. Values are read back only as text. The default Value property and DefaultValue both go
' through getValueAsString, which renders Booleans as True/False, converts other values with CType
' and then applies the line-separator helper chosen by the enumLineSeparator argument. TypeString
' maps the TypeCode to a .NET type name.
Imports System.XML.XMLNode
Imports System.XML.XMLDocument
Imports System.XML
Imports System.Web.UI.WebControls.WebControl
'---------------------------------------------
' Class:	                 clsParameters
' Creation Date:       01/15/04
' Modification Date:   10/14/2005
' Change log:          10/14/2005 - added IsOptional and DefaultValue properties
'---------------------------------------------
Public Class clsParameters
    ''' <summary>
    ''' Private, so a parameter can only be built with a name, type and value through the public
    ''' overloads.
    ''' </summary>
    Private Sub New()

    End Sub
    Public Sub New(ByVal strName As String, ByVal enumType As TypeCode, ByVal objValue As Object)
        m_strName = strName
        m_eType = enumType
        m_objValue = objValue
    End Sub
    ''' <summary>
    ''' VB picks this overload when the fourth argument is a Boolean; any other type goes to the
    ''' Object overload below, which treats it as a default and makes the parameter optional. This
    ''' one leaves the default Nothing.
    ''' </summary>
    Public Sub New(ByVal strName As String, ByVal enumType As TypeCode, ByVal objValue As Object, ByVal blnOptional As Boolean)
        m_strName = strName
        m_eType = enumType
        m_objValue = objValue
        m_blnOptional = blnOptional
    End Sub
    Public Sub New(ByVal strName As String, ByVal enumType As TypeCode, ByVal objValue As Object, ByVal objDefaultValue As Object)
        Me.New(strName, enumType, objValue)
        m_blnOptional = True
        m_objDefaultValue = objDefaultValue
    End Sub
    ''' <summary>
    ''' The only way to give a default while keeping the parameter required (blnOptional False).
    ''' </summary>
    Public Sub New(ByVal strName As String, ByVal enumType As TypeCode, ByVal objValue As Object, ByVal objDefaultValue As Object, ByVal blnOptional As Boolean)
        Me.New(strName, enumType, objValue)
        m_blnOptional = blnOptional
        m_objDefaultValue = objDefaultValue
    End Sub

    Private m_strName As String
    Public Property [Name]() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property
    Private m_eType As TypeCode
    Public Property [Type]() As TypeCode
        Get
            Return m_eType
        End Get
        Set(ByVal value As TypeCode)
            m_eType = value
        End Set
    End Property
    Public ReadOnly Property [TypeString]() As String
        Get
            Return getTypeAsString()
        End Get
    End Property
    Private m_objValue As Object
    ''' <summary>
    ''' Default property, so param(enumLineSeparator.line) reads it; the stored value is converted
    ''' again on every read, not cached.
    ''' </summary>
    Default Public ReadOnly Property [Value](ByVal eSeparator As enumLineSeparator) As String
        Get
            Return getValueAsString(m_objValue, eSeparator)
        End Get
    End Property
    Public Enum enumLineSeparator
        semi_colon = 1
        line = 2
        colon = 3
    End Enum
    Private m_blnOptional As Boolean
    Private m_objDefaultValue As Object
    ''' <summary>
    ''' Declared As Object but carries the String that getValueAsString returns; on a Boolean
    ''' parameter an unset default converts to Boolean False and reads as "False".
    ''' </summary>
    Public ReadOnly Property DefaultValue(ByVal eSeparator As enumLineSeparator) As Object
        Get
            Return getValueAsString(m_objDefaultValue, eSeparator)
        End Get
    End Property
    Public ReadOnly Property IsOptional() As Boolean
        Get
            Return m_blnOptional
        End Get
    End Property

    ''' <summary>
    ''' Branches on the declared m_eType, not on objValue's runtime type; for a Boolean parameter
    ''' the value is converted to Boolean, so 1 gives "True" and 0 gives "False".
    ''' </summary>
    Private Function getValueAsString(ByVal objValue As Object, ByVal eSeparator As enumLineSeparator) As String
        Dim strValue As String
        'cast to appropriate form for display
        If m_eType = TypeCode.Boolean Then
            strValue = Iif(objValue, "True", "False")
        Else
            strValue = CType(objValue, String)
        End If

        'convert line separators
        Select Case eSeparator
            ' There is no Case Else, so a separator outside the three members returns the
            ' converted text unchanged.
            Case enumLineSeparator.semi_colon
                strValue = To_Semi_Colon(strValue)
            Case enumLineSeparator.line
                strValue = To_Line(strValue)
            Case enumLineSeparator.colon
                strValue = To_Colon(strValue)
        End Select

        Return strValue
    End Function
    Private Function getTypeAsString() As String
        Select Case m_eType
            Case TypeCode.Boolean
                Return "System.Boolean"
            Case TypeCode.Int16
                Return "System.Int16"
            Case TypeCode.Int32
                Return "System.Int32"
            Case TypeCode.Int64
                Return "System.Int64"
            ' Object is reported as "System.String", the same as String itself.
            Case TypeCode.Object
                Return "System.String"
            Case TypeCode.String
                Return "System.String"
        End Select

    End Function

End Class
