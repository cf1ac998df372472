Imports System.IO

Namespace CADTeam.Common

    ''' <summary>
    ''' The language resources: the texts of the user interface, read from the text file LRS.English.txt beside
    ''' this assembly. Each line holds key=text ("\n" in a text is a line break); a line [Section] starts a
    ''' section, and keys before the first one are in the default section. A key that is not in the file gives
    ''' the default that the caller passes.
    ''' </summary>
    Public Class LRS
        Inherits Singleton(Of LRS)

        ''' <summary>The name of the text file.</summary>
        Public Const TEXT_FILE As String = "LRS.English.txt"

        ''' <summary>The texts, by "section|key".</summary>
        Private ReadOnly m_texts As New Dictionary(Of String, String)

        Public Sub New()
            Dim folder As String = Path.GetDirectoryName(New Uri(GetType(LRS).Assembly.CodeBase).LocalPath)
            Dim section As String = ""
            For Each line As String In File.ReadAllLines(Path.Combine(folder, TEXT_FILE))
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    section = line.Substring(1, line.Length - 2)
                ElseIf line.IndexOf("="c) > 0 Then
                    Dim i As Integer = line.IndexOf("="c)
                    m_texts(section & "|" & line.Substring(0, i)) = line.Substring(i + 1).Replace("\n", vbCrLf)
                End If
            Next
        End Sub

        ''' <summary>The text of <paramref name="key"/> in the default section, or <paramref name="strDefault"/>.</summary>
        Default Public ReadOnly Property Item(ByVal key As String, ByVal strDefault As String) As String
            Get
                Return Me.Item("", key, strDefault)
            End Get
        End Property

        ''' <summary>The text of <paramref name="key"/> in <paramref name="section"/>, or <paramref name="strDefault"/>.</summary>
        Default Public ReadOnly Property Item(ByVal section As String, ByVal key As String, ByVal strDefault As String) As String
            Get
                Dim s As String = Nothing
                If m_texts.TryGetValue(section & "|" & key, s) Then Return s
                Return strDefault
            End Get
        End Property

        ''' <summary>The language of the user interface: the language of the text file.</summary>
        Public ReadOnly Property Language() As Language
            Get
                Return CADTeam.Common.Language.English
            End Get
        End Property

        ''' <summary>
        ''' Gives each object of <paramref name="lr"/> whose Text is translated the text of its name in the
        ''' section "Namespace.ControlClass", and a control of several states each state the text of the state's
        ''' name; objects whose name is not there keep their text. Names and texts are reached by late binding,
        ''' so commands of any library are served.
        ''' </summary>
        Public Sub Load(ByVal lr As LangRes)
            Dim section As String = lr.Namespace & "." & lr.ControlClass
            For Each entry As KeyValuePair(Of Object, LRSOption) In lr.Objects
                Dim o As Object = entry.Key
                If entry.Value <> LRSOption.LRS OrElse o.GetType().GetMember("Name").Length = 0 OrElse o.GetType().GetMember("Text").Length = 0 Then Continue For
                Dim s As String = Me.Item(section, CStr(o.Name), Nothing)
                If s IsNot Nothing Then o.Text = s
                ' A control of several states (MultipleState) cascades to the texts of its states.
                If o.GetType().GetMember("multipleState").Length = 0 Then Continue For
                For Each state As Object In o.multipleState.states
                    s = Me.Item(section, CStr(state.Name), Nothing)
                    If s IsNot Nothing Then state.Text = s
                Next
            Next
        End Sub

        ''' <summary>The Windows locale id of a language (its sublanguage the default one).</summary>
        Public Shared Function LangToLCID(ByVal lang As Language) As Integer
            Return &H400 Or CInt(lang)
        End Function

        ''' <summary>True when the language is written in Latin letters.</summary>
        Public Shared Function IsLangLatin(ByVal lang As Language) As Boolean
            Select Case lang
                Case CADTeam.Common.Language.English, CADTeam.Common.Language.German, CADTeam.Common.Language.Italian
                    Return True
                Case Else
                    Return False
            End Select
        End Function

    End Class

End Namespace
