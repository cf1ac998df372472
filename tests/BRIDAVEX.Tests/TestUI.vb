Imports System.Reflection

' Windows Forms under Mono is not thread-safe: test classes that make forms must not run side by side.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives first-commit controls as a user would: raises the protected On* event methods of a control, so that
''' the handlers the designer joined run as they do in the program.
''' </summary>
Public Module TestUI

    ''' <summary>Calls the protected method <paramref name="name"/> (such as OnKeyDown or OnClick) of a control.</summary>
    Public Sub Raise(ByVal target As Object, ByVal name As String, ByVal e As EventArgs)
        Dim t As Type = target.GetType()
        Dim m As MethodInfo = Nothing
        While m Is Nothing AndAlso t IsNot Nothing
            m = t.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, New Type() {e.GetType()}, Nothing)
            t = t.BaseType
        End While
        m.Invoke(target, New Object() {e})
    End Sub

    ''' <summary>
    ''' Points the settings, kept placements and web library of BRIDAVEX.Base at a folder of the tests in the temp
    ''' folder, so that no test reads or writes the user's own.
    ''' </summary>
    Public Function UseTestFolders() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "BRIDAVEX.Tests")
        Environment.SetEnvironmentVariable("BRIDAVEX_SETTINGS", IO.Path.Combine(folder, "Settings.txt"))
        Environment.SetEnvironmentVariable("BRIDAVEX_WEB", IO.Path.Combine(folder, "Web"))
        Return folder
    End Function

    ''' <summary>
    ''' Closes, until disposed, each modal window (such as a message box) that the code under test opens on the
    ''' thread of <paramref name="ctrl"/>, answering it with Cancel; Count tells how many were closed.
    ''' </summary>
    Public Class ModalCloser
        Implements IDisposable

        Public Count As Integer
        Private ReadOnly m_timer As Threading.Timer

        Public Sub New(ByVal ctrl As Control)
            Dim h As IntPtr = ctrl.Handle ' BeginInvoke needs the window of the control.
            m_timer = New Threading.Timer(AddressOf Tick, ctrl, 200, 200)
        End Sub

        Private Sub Tick(ByVal ctrl As Object)
            Try
                CType(ctrl, Control).BeginInvoke(New MethodInvoker(AddressOf CloseOne))
            Catch ex As InvalidOperationException
                ' The control is gone: the test has ended.
            End Try
        End Sub

        Private Sub CloseOne()
            Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Modal)
            If f Is Nothing Then Exit Sub
            Count += 1
            f.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_timer.Dispose()
        End Sub

    End Class

End Module
