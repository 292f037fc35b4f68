''' <summary>
''' Mask state for one field on a mask page: the field, its label, the mask type, an optional check
''' box, two control values and auto-number settings. Dispose releases only the auto-number format.
''' </summary>
Public Class clsMaskObj

    Implements System.IDisposable

    Private m_objField As clsField
    Private m_strFieldLabel As String

    Private m_objLinkInfo As clsMaskLinkInfo
    Private m_objControlValue1 As clsMaskControlValue
    Private m_objControlValue2 As clsMaskControlValue
    Private m_objMaskPageInfo As clsMaskPageInfo
    Private m_eMaskType As clsMaskPageInfo.enumMaskType

    '* Stores if we should add the auto fill attribute when creating the asp control
    Private m_blnAutoFillAttr As Boolean

    Private m_objAutoNumberFormat As clsAutoNumberFormat
    ''' <summary>
    ''' Separate from m_blnAutoFillAttr; setting one does not change the other.
    ''' </summary>
    Private m_blnHasAutoFill As Boolean

    Private m_strSequence As String

    Private m_blnIsVisible As Boolean

#Region "Constructor"

    ''' <summary>
    ''' Leaves the field as Nothing, so FieldID throws a NullReferenceException until Field is
    ''' assigned.
    ''' </summary>
    Public Sub New()

    End Sub

    Protected Sub New(ByVal objField As clsField)

        m_objField = objField

    End Sub

    ''' <summary>
    ''' FieldLabel is read-only, so a constructor taking a label is the only way to set it.
    ''' </summary>
    Protected Sub New(ByVal objField As clsField, ByVal strFieldLabel As String, ByVal eMaskType As clsMaskPageInfo.enumMaskType)

        m_objField = objField
        m_strFieldLabel = strFieldLabel

        m_eMaskType = eMaskType
    End Sub

    ''' <summary>
    ''' Leaves the label as Nothing; FieldLabel returns Nothing for masks built this way.
    ''' </summary>
    Public Sub New(ByVal objField As clsField, ByVal objCheckBox As System.Web.UI.WebControls.CheckBox, ByVal eMaskType As clsMaskPageInfo.enumMaskType)

        m_objField = objField
        m_objCheckbox = objCheckBox
        m_eMaskType = eMaskType
    End Sub

#End Region
    Public ReadOnly Property FieldID() As Integer
        Get
            ' No null check here, unlike IsRangeControl; Field must be set first.
            Return m_objField.ID
        End Get
    End Property

#Region "Properties"

    Public Property Field() As clsField
        Get
            Return m_objField
        End Get
        Set(ByVal Value As clsField)
            m_objField = Value
        End Set
    End Property

    Public Property LinkInfo() As clsMaskLinkInfo
        Get
            Return m_objLinkInfo
        End Get
        Set(ByVal Value As clsMaskLinkInfo)
            m_objLinkInfo = Value
        End Set
    End Property

    Private m_objCheckbox As System.Web.UI.WebControls.CheckBox
    Public Property CheckBox() As System.Web.UI.WebControls.CheckBox
        Get
            Return m_objCheckbox
        End Get
        Set(ByVal Value As System.Web.UI.WebControls.CheckBox)
            m_objCheckbox = Value
        End Set
    End Property

    Private m_strCheckBoxScript As String
    Public Property CheckBoxScript() As String
        Get
            Return m_strCheckBoxScript
        End Get
        Set(ByVal Value As String)
            m_strCheckBoxScript = Value
        End Set
    End Property
    Public ReadOnly Property IsChecked() As Boolean
        Get
            ' AndAlso stops before Checked is read, so a mask with no check box reports False
            ' instead of throwing.
            Return (Not (m_objCheckbox Is Nothing)) AndAlso (m_objCheckbox.Checked)
        End Get
    End Property

    Public ReadOnly Property IsRangeControl() As Boolean
        Get
            ' True only for Range masks whose field is set and is itself marked as a range
            ' control. The field test comes before IsRangeControl, so a missing field gives False.
            Return (m_eMaskType = clsMaskPageInfo.enumMaskType.Range) AndAlso (Not (m_objField Is Nothing)) AndAlso (m_objField.IsRangeControl)
        End Get
    End Property

#Region "Control 1 Properties"

    Public Property ControlValue1() As clsMaskControlValue
        Get
            Return m_objControlValue1
        End Get
        Set(ByVal Value As clsMaskControlValue)
            m_objControlValue1 = Value
        End Set
    End Property
#End Region

#Region "Control 2 Properties"

    Public Property ControlValue2() As clsMaskControlValue
        Get
            Return m_objControlValue2
        End Get
        Set(ByVal Value As clsMaskControlValue)
            m_objControlValue2 = Value
        End Set
    End Property

#End Region

    Public ReadOnly Property FieldLabel() As String
        Get
            Return m_strFieldLabel
        End Get
    End Property

#Region "Auto-number value"
    Private m_strCaption As String
    Private ReadOnly m_colValueAutoNumberErrors As New Hashtable

    ''' <summary>The value entered or generated for an auto-number field.</summary>
    Public Property Value() As String

    ''' <summary>The mask an auto-number value is checked and built against, one character per token.</summary>
    Public Property SequenceMask() As String

    ''' <summary>The caption errors name the field by; the field label until set.</summary>
    Public Property Caption() As String
        Get
            Return If(m_strCaption, m_strFieldLabel)
        End Get
        Set(ByVal Value As String)
            m_strCaption = Value
        End Set
    End Property

    ''' <summary>The auto-number format as errors show it.</summary>
    Public Property FormatCaption() As String

    Public Property SequentialNumberLastValue() As Integer

    Public Property ValidUsing() As clsMaskConstants.ValidUsingTypes = clsMaskConstants.ValidUsingTypes.OvertypeMatch

    ''' <summary>The error the value's check left, by number; the first when no number is given.</summary>
    Public Property ValueAutoNumberError(Optional ByVal intIndex As Integer = 1) As Object
        Get
            Return m_colValueAutoNumberErrors(intIndex)
        End Get
        Set(ByVal Value As Object)
            m_colValueAutoNumberErrors(intIndex) = Value
        End Set
    End Property

    ''' <summary>Where in the value the sequence number starts (0-based).</summary>
    Public Property CursorPosition() As Integer

    ''' <summary>Whether SequenceNumber is read at CursorPosition rather than as the value's last run of digits.</summary>
    Public Property UseCursorPositionForSequenceNumber() As Boolean

    ''' <summary>Where an auto-number's sequence is read from when nothing else says: the value's start.</summary>
    Public Shared Function AutoNumberCursorPosition() As Integer
        Return 0
    End Function

    ''' <summary>The run of digits of the value that is its sequence number; empty when there is none.</summary>
    Public ReadOnly Property SequenceNumber() As String
        Get
            If String.IsNullOrEmpty(Me.Value) Then Return ""
            If Me.UseCursorPositionForSequenceNumber Then
                If Me.CursorPosition >= Me.Value.Length Then Return ""
                Return System.Text.RegularExpressions.Regex.Match(Me.Value.Substring(Me.CursorPosition), "^\D*(\d*)").Groups(1).Value
            End If
            Return Me.SequencePart
        End Get
    End Property

    ''' <summary>The last run of digits in the value: its sequence.</summary>
    Public ReadOnly Property SequencePart() As String
        Get
            If String.IsNullOrEmpty(Me.Value) Then Return ""
            Return System.Text.RegularExpressions.Regex.Match(Me.Value, "(\d+)\D*$").Groups(1).Value
        End Get
    End Property

    ''' <summary>The digits of the value before its sequence: the date it carries.</summary>
    Public ReadOnly Property DatePart() As String
        Get
            If String.IsNullOrEmpty(Me.Value) Then Return ""
            Dim objSequence As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(Me.Value, "(\d+)\D*$")
            Dim strBefore As String = If(objSequence.Success, Me.Value.Substring(0, objSequence.Index), Me.Value)
            Return System.Text.RegularExpressions.Regex.Replace(strBefore, "\D", "")
        End Get
    End Property

    ''' <summary>Whether the mask holds the letters of a date keyword such as [DD] or [YYYY].</summary>
    Public Function PartMatchesMask(ByVal strToken As String, ByVal strMask As String) As Boolean
        Return strMask IsNot Nothing AndAlso strMask.ToUpper.Contains(strToken.Trim("["c, "]"c).ToUpper)
    End Function

    ''' <summary>The run of chrMask in strMask that starts at intStart (0-based); empty when it starts elsewhere.</summary>
    Public Function GetConsecutiveMaskCharacters(ByVal chrMask As Char, ByVal intStart As Integer, ByVal strMask As String) As String
        Dim intEnd As Integer = intStart
        Do While intEnd < strMask.Length AndAlso strMask.Chars(intEnd) = chrMask
            intEnd += 1
        Loop
        Return strMask.Substring(intStart, intEnd - intStart)
    End Function
#End Region

    Public Property MaskType() As clsMaskPageInfo.enumMaskType
        Get
            Return m_eMaskType
        End Get
        Set(ByVal Value As clsMaskPageInfo.enumMaskType)
            m_eMaskType = Value
        End Set
    End Property

    Public Property AddAutoFillAttribute() As Boolean
        Get
            Return m_blnAutoFillAttr
        End Get
        Set(ByVal Value As Boolean)
            m_blnAutoFillAttr = Value
        End Set
    End Property

    ''' <summary>
    '''   Used for creating formatted string fields
    ''' </summary>
    Public Property AutoNumberFormat() As clsAutoNumberFormat
        Get
            Return m_objAutoNumberFormat
        End Get
        Set(ByVal Value As clsAutoNumberFormat)
            m_objAutoNumberFormat = Value
        End Set
    End Property

    Public Property MaskPageInfo() As clsMaskPageInfo
        Get
            Return m_objMaskPageInfo
        End Get
        Set(ByVal Value As clsMaskPageInfo)
            m_objMaskPageInfo = Value
        End Set
    End Property

    Public Property HasAutoFill() As Boolean
        Get
            Return m_blnHasAutoFill
        End Get
        Set(ByVal Value As Boolean)
            m_blnHasAutoFill = Value
        End Set
    End Property

    ''' <summary>
    '''   Used for creating the javascript string for autonumber fields
    ''' </summary>
    Public Property FormatSequence() As String
        Get
            Return m_strSequence
        End Get
        Set(ByVal Value As String)
            m_strSequence = Value
        End Set
    End Property

    Public Property IsVisible() As Boolean
        Get
            Return m_blnIsVisible
        End Get
        Set(ByVal Value As Boolean)
            m_blnIsVisible = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Builds bare mask objects with no user controls and no values. Returns Nothing, not an empty
    ''' dictionary, when colFields is Nothing or empty, so callers must test for Nothing.
    ''' </summary>
    Private Shared Function CreateMaskObjCollection(ByVal objTable As clsTable, ByVal colFields As clsFieldDictionary, ByVal objProfile As clsProfile, ByVal eMaskType As clsMaskPageInfo.enumMaskType, ByVal intTypeID As Int32, Optional ByVal objTransaction As clsTransaction = Nothing) As clsMaskObjDictionary

        '* Verify the array is valid
        If (colFields Is Nothing) OrElse (colFields.Count() = 0) Then Return Nothing

        Dim objMaskObjs As clsMaskObjDictionary

        objMaskObjs = New clsMaskObjDictionary

        ' Keys come from colFields but each field is fetched from objTable.Fields, so every key
        ' must also exist in the table. The result is keyed the same way as colFields.
        Dim strFieldKey As String
        '* Create a mask object for each field 
        '* in the array
        For Each strFieldKey In colFields.Keys()

            '* Create the mask object
            objMaskObjs.Add(strFieldKey, New clsMaskObj(objTable.Fields(strFieldKey), objTable.Fields(strFieldKey).Name, eMaskType))

        Next

        Return objMaskObjs

    End Function

    '''Collection of mask objects
    Public Shared Function CreateMaskObjCollection(ByVal objTable As clsTable, ByVal objUC As clsPageBase, ByVal colFields As clsFieldDictionary, ByVal objProfile As clsProfile, ByVal eMaskType As clsMaskPageInfo.enumMaskType, ByVal intTypeID As Int32, ByVal objMaskPageInfo As clsMaskPageInfo, ByVal Session As System.Web.SessionState.HttpSessionState, ByVal Application As System.Web.HttpApplicationState, Optional ByVal objTransaction As clsTransaction = Nothing) As clsMaskObjDictionary

        '* Verify the array is valid
        If (colFields Is Nothing) OrElse (colFields.Count() = 0) Then Return Nothing

        ' Same as the bare overload, plus one user control per field loaded through the page. No
        ' record values are set, so the controls start with no value.
        Dim objMaskObjs As clsMaskObjDictionary

        '* Get the user control for the page
        Dim objMaskUC As clsMaskUserControlBase

        Dim objMask As clsMaskObj

        objMaskObjs = New clsMaskObjDictionary

        Dim strFieldKey As String

        '* Create a mask object for each field 
        '* in the array
        For Each strFieldKey In colFields.Keys()

            '* Get the user control for this field
            objMaskUC = objUC.LoadControl(objTable.Fields(strFieldKey), eMaskType)

            '* Create the mask object
            objMask = New clsMaskObj(objTable.Fields(strFieldKey), objTable.Fields(strFieldKey).Name, eMaskType)

            ' The control and the dictionary hold the same mask object, so changes made through
            ' either are seen by the other.
            objMaskUC.MaskObj = objMask
            objMask.UserControl1 = objMaskUC

            objMaskObjs.Add(strFieldKey, objMask)

        Next

        Return objMaskObjs

    End Function

    ''' <summary>
    '''   Loads masks for a specific record (assumes record stays in toolbar)
    ''' </summary>
    ''' <param name="objTable"> The table that we're manipulating</param>
    ''' <param name="objUC">The K1 user control</param>
    ''' <param name="colFields">masks</param>
    ''' <param name="objProfile">logged on user</param>
    ''' <param name="eMaskType">what operation (view, add, modify, range, etc.)</param>
    ''' <param name="intTypeID">to filter the correct list of fields</param>
    ''' <param name="objMaskPageInfo">the mask page info</param>
    ''' <param name="Session">the current HTTP Session</param>
    ''' <param name="Application">the current HTTP app state</param>
    ''' <param name="objTransaction">the current upload transaction (or null if not in a transaction)</param>
    ''' <returns>a list of masks and their current values for the available fields</returns>
    Public Shared Function CreateMaskObjCollection(ByVal objTable As clsTable, ByVal objUC As clsPageBase, ByVal colFields As clsFieldDictionary, ByVal intID As Integer, ByVal objProfile As clsProfile, ByVal eMaskType As clsMaskPageInfo.enumMaskType, ByVal intTypeID As Int32, ByVal objMaskPageInfo As clsMaskPageInfo, ByVal Session As System.Web.SessionState.HttpSessionState, ByVal Application As System.Web.HttpApplicationState, Optional ByVal objTransaction As clsTransaction = Nothing) As clsMaskObjDictionary

        '* Verify the array is valid
        If (colFields Is Nothing) OrElse (colFields.Count() = 0) Then Return Nothing

        ' Returns Nothing both when colFields is Nothing or empty and when no record has this ID.
        ' No controls are loaded in either case.
        Dim objMaskObjs As clsMaskObjDictionary
        Dim objRecord As clsRecord

        '* Get the user control for the page
        Dim objMaskUC As clsMaskUserControlBase

        Dim objMask As clsMaskObj

        '* Load the required record
        If objTransaction Is Nothing Then
            ' When a transaction is given it is used here and again for GetMaskValue, so the
            ' record read and the value lookups go through the same transaction.
            objRecord = clsRecord.LoadRecord(objTable, intID)
        Else
            objRecord = clsRecord.LoadRecord(objTable, intID, objTransaction)
        End If

        '* If the record was not found then just return nothing
        If objRecord Is Nothing Then Return Nothing

        objMaskObjs = New clsMaskObjDictionary

        Dim strFieldKey As String
        '* Create a mask object for each field 
        '* in the array
        '* Also get the value based on the field
        For Each strFieldKey In colFields.Keys()

            '* Get the user control for this field
            objMaskUC = objUC.LoadControl(objTable.Fields(strFieldKey), eMaskType)

            '* Create the mask object
            objMask = New clsMaskObj(objTable.Fields(strFieldKey), objTable.Fields(strFieldKey).Name, eMaskType)

            ' The mask must be attached before GetMaskValue below, which is given objMask.Field.
            ' The value is stored on the user control; CreateControl1 shares it with the mask.
            objMaskUC.MaskObj = objMask
            objMask.UserControl1 = objMaskUC

            objMaskObjs.Add(strFieldKey, objMask)

            '* Get the value based on the field
            '* Pass objCheckModified in as true to determine if
            '* the checkbox should be checked based on
            '* the record's modified indicator array
            objMaskUC.MaskControlValue = objMask.Field.GetMaskValue(objTransaction, objRecord, objProfile, objMaskPageInfo, Session, Application, True)

        Next

        Return objMaskObjs

    End Function

    ''' <summary>
    '''   Loads view masks for a specific record
    ''' </summary>
    Public Shared Function CreateMaskObjCollection(ByVal objTable As clsTable, ByVal colFields As clsFieldDictionary, ByVal intID As Integer, Optional ByVal objTransaction As clsTransaction = Nothing) As clsMaskObjDictionary

        '* Verify the array is valid
        If (colFields Is Nothing) OrElse (colFields.Count() = 0) Then Return Nothing

        ' The record is loaded only to check that it exists; it is not handed on. The masks come
        ' back as View masks with type ID 0 and no values from the record.
        Dim objRecord As clsRecord

        '* Load the required record
        If objTransaction Is Nothing Then
            objRecord = clsRecord.LoadRecord(objTable, intID)
        Else
            objRecord = clsRecord.LoadRecord(objTable, intID, objTransaction)
        End If

        '* If the record was not found then just return nothing
        If objRecord Is Nothing Then Return Nothing

        '* Create a mask object for each field
        Return CreateMaskObjCollection(objTable, colFields, Nothing, clsMaskPageInfo.enumMaskType.View, 0, objTransaction)

    End Function

#Region "Create CheckBox"

    ''' <summary>The box that chooses the field (on a Metadata mask, the fields to change).</summary>
    Private Function CreateCheckBox() As System.Web.UI.WebControls.CheckBox

        Dim objCheckBox As New System.Web.UI.WebControls.CheckBox
        objCheckBox.ID = "chk" & m_objField.Name
        Return objCheckBox

    End Function

#End Region

#Region "Create Control"
    ''' <summary>The controls that show the mask's values: the first, and the second of a range.</summary>
    Public Property UserControl1() As clsMaskUserControlBase
    Public Property UserControl2() As clsMaskUserControlBase

    ''' <summary>
    ''' The control of the first value, loaded through the page unless the mask has one; it and
    ''' the mask share the value.
    ''' </summary>
    Public Sub CreateControl1(ByVal objUC As clsPageBase)

        If Me.UserControl1 Is Nothing Then Me.UserControl1 = CreateControl(objUC)
        If m_eMaskType = clsMaskPageInfo.enumMaskType.Metadata AndAlso m_objCheckbox Is Nothing Then m_objCheckbox = CreateCheckBox()
        If Me.UserControl1.MaskControlValue Is Nothing Then Me.UserControl1.MaskControlValue = If(m_objControlValue1, New clsMaskControlValue(""))
        m_objControlValue1 = Me.UserControl1.MaskControlValue
        Me.UserControl1.ParentPage = objUC

    End Sub

    ''' <summary>The control of the second value, the upper end of a range.</summary>
    Public Sub CreateControl2(ByVal objUC As clsPageBase)

        If Me.UserControl2 Is Nothing Then Me.UserControl2 = CreateControl(objUC)
        If Me.UserControl2.MaskControlValue Is Nothing Then Me.UserControl2.MaskControlValue = If(m_objControlValue2, New clsMaskControlValue(""))
        m_objControlValue2 = Me.UserControl2.MaskControlValue
        Me.UserControl2.ParentPage = objUC

    End Sub

    Private Function CreateControl(ByVal objUC As clsPageBase) As clsMaskUserControlBase
        CreateControl = objUC.LoadControl(m_objField, m_eMaskType)
        CreateControl.MaskObj = Me
    End Function
#End Region

    ''' <summary>The record's file fields (FileName, ContentType, Size, FileExtension) take the uploaded file's.</summary>
    Public Sub SetEDOCFields(ByVal objFileInfo As clsFileInfo)

        If m_objField Is Nothing Then
            Exit Sub
        End If

        Dim colValues As New Hashtable
        colValues("FileName") = objFileInfo.OriginalFileName
        colValues("ContentType") = objFileInfo.ContentType
        colValues("Size") = objFileInfo.Size.ToString
        colValues("FileExtension") = System.IO.Path.GetExtension(objFileInfo.OriginalFileName).TrimStart("."c)
        For Each strField As String In colValues.Keys
            If m_objMaskPageInfo.MaskObjCollection.Contains(strField) Then
                Dim objMask As clsMaskObj = m_objMaskPageInfo.MaskObjCollection(strField)
                objMask.ControlValue1.Text = CStr(colValues(strField))
                If objMask.UserControl1 IsNot Nothing Then objMask.UserControl1.Initialize()
            End If
        Next

    End Sub

    Public Shared Function ReplaceAutoNumberStrings(ByVal strFormat As String) As String

        Return strFormat

    End Function

    ''' <summary>
    ''' Writes the same field as the FormatSequence setter.
    ''' </summary>
    Public Sub FillSequence(ByVal strSequence As String)

        m_strSequence = strSequence

    End Sub

    ''' <summary>
    ''' Field, link info, check box and control values are not disposed here; only the auto-number
    ''' format is, and only when one was set.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose

        If Not (m_objAutoNumberFormat Is Nothing) Then
            m_objAutoNumberFormat.Dispose()
        End If


    End Sub

End Class
