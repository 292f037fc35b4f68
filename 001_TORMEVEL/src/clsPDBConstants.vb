Option Strict Off
Option Explicit On

' **************************************************************************
'	clsPDBConstants : column names of the objects that are named by their
'	type (colours, documents, error messages, filters, help screens, icons).
' **************************************************************************
Public Class clsPDBConstants
	''' <summary>
	''' Every constant's value is spelled the same as the constant, so code reading a row through
	''' these constants asks for the column of that exact name; changing a value changes the column
	''' read everywhere it is used.
	''' </summary>
	Public Const Name As String = "Name"
	Public Const Color As String = "Color"
	Public Const StringID As String = "StringID"
	Public Const UIID As String = "UIID"
	Public Const Language As String = "Language"
	Public Const FileName As String = "FileName"
	Public Const ContentType As String = "ContentType"
	Public Const Size As String = "Size"
	Public Const FileExtension As String = "FileExtension"
	''' <summary>
	''' One constant serves every object type in the class heading's list that has a column of this
	''' name.
	''' </summary>
	Public Const Width As String = "Width"
	Public Const Height As String = "Height"
	Public Const UpEDOCID As String = "UpEDOCID"
	Public Const HoverEDOCID As String = "HoverEDOCID"
	Public Const DownEDOCID As String = "DownEDOCID"
	Public Const ForeignKeyFieldID As String = "ForeignKeyFieldID"
	Public Const FieldID As String = "FieldID"
	Public Const FilterByFieldID As String = "FilterByFieldID"
	Public Const FilterType As String = "FilterType"
	Public Const FilterValue As String = "FilterValue"

End Class
