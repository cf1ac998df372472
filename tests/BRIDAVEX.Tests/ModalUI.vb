Imports System.Reflection

''' <summary>
''' Answers the modal windows the code under test opens: a timer on the same thread finds the window among the
''' open forms while it is shown and acts on it, so that the test does not wait for a user.
''' </summary>
Public Module ModalUI

    ''' <summary>The texts of the message boxes answered so far.</summary>
    Public ReadOnly Answered As New List(Of String)

    ''' <summary>Runs <paramref name="act"/> on the next shown form that <paramref name="isIt"/> accepts.</summary>
    Public Sub WhenShown(ByVal isIt As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Visible AndAlso isIt(f) Then
                                       t.Dispose()
                                       act(f)
                                       Return
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>
    ''' Cancels the next file dialog once it has read its folder: Mono's dialog reads it on a thread of its own,
    ''' which fails, and ends the whole run, when the dialog is gone before the thread is done.
    ''' </summary>
    Public Sub CancelFileDialog()
        WhenShown(Function(f) f.Modal,
                  Sub(f)
                      For Each c As Control In f.Controls
                          For Each vfs In c.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(fi) fi.FieldType.Name = "MWFVFS").Select(Function(fi) fi.GetValue(c))
                              For Each worker In vfs.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).Where(Function(fi) fi.FieldType Is GetType(Threading.Thread)).Select(Function(fi) CType(fi.GetValue(vfs), Threading.Thread))
                                  If worker IsNot Nothing Then worker.Join()
                              Next
                          Next
                      Next
                      Application.DoEvents()
                      f.Close()
                  End Sub)
    End Sub

    ''' <summary>Answers the next message box with <paramref name="result"/> and keeps its text in Answered.</summary>
    Public Sub AnswerMessageBox(ByVal result As DialogResult)
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                  Sub(f)
                      Answered.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                      f.DialogResult = result
                  End Sub)
    End Sub

End Module

''' <summary>A log that keeps the texts it is given instead of showing them in message boxes.</summary>
Public Class RecordLog
    Inherits BRIDAVEX.Base.FileLogMan

    Public ReadOnly Texts As New List(Of String)

    Public Overrides Function Log(ByVal text As String, ByVal style As MsgBoxStyle, ByVal mode As BRIDAVEX.Base.LogMan.LOG_MODE, ByVal title As String) As MsgBoxResult
        Texts.Add(text)
        Return MsgBoxResult.Ok
    End Function

End Class
