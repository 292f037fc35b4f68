Option Explicit On

''' <summary>
''' The parameters of a stored procedure call, as the database object's CreateCommandParameter
''' builds them.
''' </summary>
Public Class clsDBIParameterCollection
    Inherits CollectionBase

    Default ReadOnly Property Item(ByVal intIndex As Integer) As IDbDataParameter
        Get
            Return DirectCast(List.Item(intIndex), IDbDataParameter)
        End Get
    End Property

    Function Add(ByVal objParameter As IDbDataParameter) As Integer
        Return List.Add(objParameter)
    End Function

End Class
