''' <summary>
''' A password prompt that reports its outcome through PassDialogResult, because DialogResult is set
''' to OK on every exit.
''' </summary>
Public Class frmPassword

  Public Enum RESULT
    OK = 0
    WrongPassword = 1
    Cancel = 2
  End Enum

  Public PassDialogResult As RESULT
  Public Password As String

#Region " Windows Form Designer generated code "

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

#End Region
  ''' <summary>
  ''' Lets the Closing handler tell a close after OK apart from any other close, which it records as
  ''' Cancel.
  ''' </summary>
  Private bOKClicked As Boolean
  Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
    bOKClicked = True
    ' UCase on both sides makes the match case-insensitive, so "abc" matches "ABC".
    If UCase(txtPassword.Text) = UCase(Password) Then
      PassDialogResult = RESULT.OK
    Else
      PassDialogResult = RESULT.WrongPassword
    End If
    Me.DialogResult = DialogResult.OK
  End Sub

  Private Sub frmPassword_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    If bOKClicked = False Then
      PassDialogResult = RESULT.Cancel
      Me.DialogResult = DialogResult.OK
    End If
  End Sub
End Class
