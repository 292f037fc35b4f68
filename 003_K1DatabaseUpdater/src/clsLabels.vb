Namespace Global.TORMEVEL

    ''' <summary>The labels of a parameter, one per language and index.</summary>
    Public Class clsLabels

        ''' <summary>The indexes of the labels the updater names.</summary>
        Public Enum clsLabelIndex
            eGroup = 1
        End Enum

        Private ReadOnly m_colLabels As New List(Of FennedexCom.clsLabel)

        ''' <summary>A new label for the language (1033 is English) at the index.</summary>
        Public Function AddLabel(ByVal intLanguageID As Integer, ByVal intIndex As Integer) As FennedexCom.clsLabel
            Dim objLabel As New FennedexCom.clsLabel With {.LanguageID = intLanguageID, .Index = intIndex}
            m_colLabels.Add(objLabel)
            Return objLabel
        End Function

    End Class

    ''' <summary>A column of a mask.</summary>
    Public Class clsColumn

        Public Enum eDataType
            ePARAM = 1
        End Enum

    End Class

End Namespace
