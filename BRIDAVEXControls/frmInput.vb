''' <summary>
''' Dialog that takes one line of text, cuts it to an optional maximum length, and strips disallowed
''' characters as the user types. OK is enabled only while text is present. TextChanged reads
''' notSupportedChars and MaxTextLength, so callers set them before the user types. GetInput returns
''' the text with spaces turned into underscores.
''' </summary>
Public Class frmInput
    Public notSupportedChars() As Char
    Public Shared DBNotSuppChars() As Char = {".", "\", "/", "=", "?", "*", "%", "&", "!", "@", "#", "^", "|", ",", "<", ">", "{", "}", "[", "]", "(", ")", ";", "~", "-", "°", ":", "§", "+", ControlChars.Quote, Chr(39), "`"}
    Dim m_MsgHeader As String

    Public Sub New(ByVal MSGBoxHeader As String)
        MyClass.New()
        m_MsgHeader = MSGBoxHeader
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The box starts empty, so OK stays disabled until TextChanged sees text.
        btnOk.Enabled = False
    End Sub

    Public Sub _SetValues(ByVal label As String)
        GroupBox2.Text = label
    End Sub

    Public Function GetInput() As String
        'Verwandle Leerstellen (" ") in "_" (Unterstrich)
        Return txt.Text.Replace(" ", "_")
    End Function

    Private Sub txt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt.TextChanged
        Dim i As Integer
        ' The default -1 means no limit; a limit of 0 truncates every entry to empty.
        If m_MTL >= 0 Then
            If txt.Text.Length > m_MTL Then
                MsgBox(String.Format(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("ctrMaxTextLength", "#<ctrMaxTextLength>"), m_MTL), MsgBoxStyle.Exclamation, m_MsgHeader)
                ' Assigning Text raises TextChanged again, so this handler reruns on the shortened
                ' text.
                txt.Text = txt.Text.Substring(0, m_MTL)
            End If
        End If
        ' Only the first occurrence of each character is removed here, but the Text assignment
        ' re-enters the handler, which removes later occurrences one by one.
        For i = 0 To Me.notSupportedChars.Length - 1
            If txt.Text.IndexOf(Me.notSupportedChars(i)) >= 0 Then
                Dim pos As Integer = txt.Text.IndexOf(Me.notSupportedChars(i))
                txt.Select(pos, 1) 'Select first wrong char...
                MsgBox(CADTeam.Common.Singleton(Of CADTeam.Common.LRS).Instance("strWrongChar", "#<strWrongChar>") & ControlChars.NewLine & Makestring(Me.notSupportedChars), MsgBoxStyle.Exclamation, m_MsgHeader)
                If pos < 0 Then
                    txt.Text = ""
                Else
                    txt.Text = txt.Text.Remove(pos, 1) 'Remove first wrong char!
                End If
            End If
        Next
        ' The string comparison is true for any non-empty text.
        If txt.Text > "" Then
            If btnOk.Enabled = False Then btnOk.Enabled = True
        Else
            If btnOk.Enabled = True Then btnOk.Enabled = False
        End If
    End Sub
    Dim m_MTL As Integer = -1 'MaxTextLength
    Property MaxTextLength() As Integer
        Get
            Return m_MTL
        End Get
        Set(ByVal Value As Integer)
            m_MTL = Value
        End Set
    End Property
    Private Function Makestring(ByRef c() As Char) As String
        Dim i As Integer
        For i = 0 To c.Length - 1
            ' Each character is followed by two spaces, so {".", "\"} gives ".  \  "; the
            ' function's initial Nothing concatenates as empty.
            Makestring = Makestring & c(i) & "  "
        Next
    End Function
End Class
