''' <summary>
''' Closing wizard page; its designer label already states success, so showing it needs no setup.
''' </summary>
Public Class ucFinish
  Inherits clsUserControlBase

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

  Public Overrides Sub InitializeForm()
    ' What the update did, with the version reached.
    If MainForm.UpdateMessage <> "" Then lblMessage.Text = MainForm.UpdateMessage
  End Sub

  ''' <summary>Finish closes the wizard.</summary>
  Public Overrides Function ValidateForm() As Boolean
    MainForm.Close()
    Return False
  End Function

End Class
