''' <summary>
''' A string-keyed store of wizard steps built on DictionaryBase's hashtable, which also records the
''' path the user takes. MoveNext follows a step's NextStep and writes the current key into that
''' next step's PrevStep. MovePrev can then retrace the route actually taken, not a fixed order. The
''' On* hooks reject values that are not clsStep and keys that are not strings, but only for changes
''' made through the base IDictionary members. Add, the Item setter, Remove and Contains go straight
''' to InnerHashtable and skip those checks. Dispose disposes each stored step.
''' </summary>
Public Class clsStepDictionary
    Inherits DictionaryBase
    Implements IDisposable

    Default Public Property Item(ByVal key As String) As clsStep
        Get
            ' An unknown key returns Nothing, because the Hashtable indexer does not throw for a
            ' missing key. IsFirst, MoveNext and MovePrev then fail with a NullReferenceException.
            Return CType(Me.InnerHashtable.Item(key), clsStep)
        End Get

        Set(ByVal Value As clsStep)
            Me.InnerHashtable.Item(key) = Value
        End Set
    End Property

    Public ReadOnly Property Keys() As ICollection
        Get
            Return Me.InnerHashtable.Keys()
        End Get
    End Property

    Public ReadOnly Property Values() As ICollection
        Get
            Return Me.InnerHashtable.Values()
        End Get
    End Property

    Protected Overrides Sub OnInsert(ByVal key As Object, ByVal value As Object)
        If Not TypeOf value Is clsStep Then
            Throw New ArgumentException("Value must be of type ctlUserControlBase.", "value")
        ElseIf Not TypeOf key Is String Then
            Throw New ArgumentException("Key must be of type string.", "key")
        End If
    End Sub

    Protected Overrides Sub OnRemove(ByVal key As Object, ByVal value As Object)
        If Not TypeOf key Is String Then
            Throw New ArgumentException("Key must be of type string.", "key")
        End If
    End Sub

    Protected Overrides Sub OnSet(ByVal key As Object, ByVal oldValue As Object, ByVal newValue As Object)
        If Not TypeOf newValue Is clsStep Then
            Throw New ArgumentException("Value must be of type ctlUserControlBase.", "newValue")
        ElseIf Not TypeOf key Is String Then
            Throw New ArgumentException("Key must be of type string.", "key")
        End If
    End Sub

    Protected Overrides Sub OnValidate(ByVal key As Object, ByVal value As Object)
        If Not TypeOf value Is clsStep Then
            Throw New ArgumentException("Value must be of type ctlUserControlBase.", "value")
        ElseIf Not TypeOf key Is String Then
            Throw New ArgumentException("Key must be of type string.", "key")
        End If
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dim objStep As clsStep

        On Error GoTo ErrorHandler

        ' The first exception from a step's Dispose jumps to the handler. The handler shows the
        ' error and ends the sub, so steps not yet reached stay undisposed.
        For Each objStep In InnerHashtable.Values
            objStep.Dispose()         'Performs application-defined tasks associated with freeing, releasing, or resetting unmanaged resources.
        Next

        Exit Sub

ErrorHandler:

        MsgBox("Dispose: " & Err.Description)

    End Sub


    Public Overloads Sub Add(ByVal key As String, ByVal value As clsStep)
        ' Hashtable.Add throws ArgumentException when the key is already present. To replace an
        ' existing step, use the Item setter.
        MyBase.InnerHashtable.Add(key, value)
    End Sub

    ''' <summary>The wizard's first step: none comes before it.</summary>
    Public Function IsFirst(ByVal key As String) As Boolean
        Return Item(key).PrevStep Is Nothing
    End Function

    ''' <summary>The key of the step after this one, which goes back to this one.</summary>
    Public Function MoveNext(ByVal key As String) As String
        ' Example: Connect has NextStep "Backup". MoveNext("Connect") sets Item("Backup").PrevStep
        ' to "Connect" and returns "Backup", and MovePrev("Backup") then gives "Connect". If
        ' NextStep names a key that is not stored, the next line throws.
        Dim strNext As String = Item(key).NextStep
        Item(strNext).PrevStep = key
        Return strNext
    End Function

    Public Function MovePrev(ByVal key As String) As String
        ' Returns Nothing for the first step and for any step the wizard has not yet entered
        ' through MoveNext.
        Return Item(key).PrevStep
    End Function

    Public Overloads Function Contains(ByVal key As String) As Boolean
        Return MyBase.InnerHashtable.Contains(key)
    End Function

    Public Overloads Sub Remove(ByVal key As String)
        MyBase.InnerHashtable.Remove(key)
    End Sub

End Class
