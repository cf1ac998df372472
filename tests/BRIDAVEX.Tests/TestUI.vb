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
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

End Module
