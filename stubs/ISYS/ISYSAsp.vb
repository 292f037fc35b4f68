' **************************************************************************
'	Stand-in for ISYS.ISYSAsp, the ISYS full-text search engine (not
'	available). TORMEVEL passes it around as the engine of a search; here the
'	index is a folder holding one text file per record, named by its ID.
' **************************************************************************
Public Class ISYSAsp

	''' <summary>The folder of indexed documents: ID.txt for each record.</summary>
	Public Property IndexDirectory As String

	''' <summary>The most hits one search hands back.</summary>
	Public Property MaxHits As Integer = 1000

	''' <summary>
	''' The IDs of the documents that hold strText, ignoring case; blnExceeded is set when there
	''' were more than MaxHits, of which the first MaxHits come back.
	''' </summary>
	Public Function Search(ByVal strText As String, ByRef blnExceeded As Boolean) As ArrayList
		Dim colIDs As New ArrayList
		For Each strFile As String In IO.Directory.GetFiles(IndexDirectory, "*.txt")
			If IO.File.ReadAllText(strFile).IndexOf(strText, StringComparison.OrdinalIgnoreCase) >= 0 Then colIDs.Add(IO.Path.GetFileNameWithoutExtension(strFile))
		Next
		colIDs.Sort()
		If colIDs.Count > MaxHits Then
			blnExceeded = True
			colIDs.RemoveRange(MaxHits, colIDs.Count - MaxHits)
		End If
		Return colIDs
	End Function

	''' <summary>
	''' Brings the index up to date (blnFull: rebuilds it). The stand-in's index is its folder of
	''' text files, read afresh by each search, so there is nothing to compile: it answers
	''' whether the folder can be read.
	''' </summary>
	Public Function UpdateIndex(ByVal blnFull As Boolean) As Boolean
		Return IndexDirectory <> "" AndAlso IO.Directory.Exists(IndexDirectory)
	End Function

End Class
