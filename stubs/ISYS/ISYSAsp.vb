' **************************************************************************
'	Stand-in for ISYS.ISYSAsp, the ISYS full-text search engine (not
'	available). TORMEVEL passes it around as the engine of a search.
' **************************************************************************
Public Class ISYSAsp

End Class
