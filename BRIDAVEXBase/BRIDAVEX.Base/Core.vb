Imports CADTeam.Common
Imports CADTeam.Common.Streams

Namespace BRIDAVEX.Base

    ''' <summary>
    ''' Common services: the scale of the screen, category paths, the database language, folder browsing, text
    ''' replacement, the colours of the property classes, and the managed form of the window messages the
    ''' controls send.
    ''' </summary>
    Partial Public Class Core

        ''' <summary>What a property's values are kept under: its name, class and unit.</summary>
        Public Class PropertyKey
            Public Name As String
            Public SMAPType As PROP_CLASS
            Public UnitClass As UNIT_CLASS
            Public Unit As UNIT
        End Class

        ''' <summary>The horizontal scale of the screen against 96 dpi (1 with normal fonts).</summary>
        Public Shared Function GetScreenRatioX() As Single
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return g.DpiX / 96.0F
            End Using
        End Function

        ''' <summary>The vertical scale of the screen against 96 dpi (1 with normal fonts).</summary>
        Public Shared Function GetScreenRatioY() As Single
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return g.DpiY / 96.0F
            End Using
        End Function

        ''' <summary>True when the screen uses large fonts (a scale other than 1).</summary>
        Public Shared ReadOnly Property BigFontsEnabled() As Boolean
            Get
                Return GetScreenRatioX() <> 1.0F OrElse GetScreenRatioY() <> 1.0F
            End Get
        End Property

        ''' <summary><paramref name="sz"/> scaled to the screen.</summary>
        Public Shared Function ScaleSize(ByVal sz As Size) As Size
            Return New Size(CInt(sz.Width * GetScreenRatioX()), CInt(sz.Height * GetScreenRatioY()))
        End Function

        ''' <summary>The last level of a category branch: "\Screws\Hex\M6\" gives "M6".</summary>
        Public Shared Function GetLastCat(ByVal strBranch As String) As String
            Return SMAPInfo.GetLastCat(If(strBranch, "").Trim(SMAPInfo.CATEGORY_SEPARATOR))
        End Function

        ''' <summary>The language the texts of the database are read in: the language of the user interface.</summary>
        Public Shared ReadOnly Property DbLanguage() As Language
            Get
                Return Singleton(Of LRS).Instance.Language
            End Get
        End Property

        ''' <summary>
        ''' Lets the user choose a folder, starting at <paramref name="strStartPath"/>; "" when cancelled.
        ''' </summary>
        Public Shared Function BrowseDir(ByVal hWnd As IntPtr, ByVal strTitle As String, ByVal strStartPath As String, ByVal bShowNewFolderButton As Boolean) As String
            Using fbd As New FolderBrowserDialog
                fbd.Description = strTitle
                fbd.SelectedPath = strStartPath
                fbd.ShowNewFolderButton = bShowNewFolderButton
                If fbd.ShowDialog(Control.FromHandle(hWnd)) = DialogResult.OK Then Return fbd.SelectedPath
                Return ""
            End Using
        End Function

        ''' <summary>Replaces every <paramref name="strFind"/> in <paramref name="s"/>, compared as <paramref name="comparison"/> says.</summary>
        Public Shared Function ReplaceString(ByVal s As String, ByVal strFind As String, ByVal strReplace As String, ByVal comparison As StringComparison) As String
            If String.IsNullOrEmpty(s) OrElse String.IsNullOrEmpty(strFind) Then Return s
            Dim sb As New System.Text.StringBuilder
            Dim i As Integer = 0
            Dim j As Integer = s.IndexOf(strFind, comparison)
            While j >= 0
                sb.Append(s, i, j - i).Append(strReplace)
                i = j + strFind.Length
                j = s.IndexOf(strFind, i, comparison)
            End While
            Return sb.Append(s, i, s.Length - i).ToString()
        End Function

        ''' <summary>The colour the grids and lists show a property of class <paramref name="pc"/> in.</summary>
        Public Shared Function GetPropColor(ByVal pc As PROP_CLASS) As Color
            Select Case pc
                Case PROP_CLASS.PCLS_SPECIFIC
                    Return Color.LemonChiffon
                Case PROP_CLASS.PCLS_VARIANT
                    Return Color.Honeydew
                Case PROP_CLASS.PCLS_VARIABLE, PROP_CLASS.PC_POINT3D, PROP_CLASS.PC_ORIENTATION3D
                    Return Color.AliceBlue
                Case PROP_CLASS.PC_OPTION_PROP
                    Return Color.Lavender
                Case PROP_CLASS.PCLS_FILEPROPS, PROP_CLASS.PCLS_CADPROPS
                    Return Color.WhiteSmoke
                Case PROP_CLASS.PCLS_CUSTOM
                    Return Color.MistyRose
                Case Else
                    Return Color.White
            End Select
        End Function

        ''' <summary>
        ''' Adds to <paramref name="grid"/> a cell style for each property class, named as the grids look it up
        ''' (the upper-case name of the class; each of its names, as a class has several), in its colour.
        ''' </summary>
        Public Shared Sub AddGridStyles(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid)
            For Each name As String In [Enum].GetNames(GetType(PROP_CLASS))
                grid.Styles.Add(name.ToUpper()).BackColor = GetPropColor(CType([Enum].Parse(GetType(PROP_CLASS), name), PROP_CLASS))
            Next
        End Sub

        Private Const LVM_ENSUREVISIBLE As Integer = &H1000 + 19
        Private Const LVM_EDITLABELW As Integer = &H1000 + 118

        ''' <summary>
        ''' Carries out a window message on the control of <paramref name="hWnd"/> through its managed members:
        ''' a list view scrolls an item into view (LVM_ENSUREVISIBLE) or, when labels may be edited, edits an
        ''' item's label (LVM_EDITLABELW).
        ''' Other messages have no managed form and are left. With <paramref name="bSend"/> the message is
        ''' carried out before the call returns; else it is posted to the control's thread.
        ''' </summary>
        Public Shared Sub SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer, ByVal bSend As Boolean)
            Dim lv As ListView = TryCast(Control.FromHandle(hWnd), ListView)
            If lv Is Nothing OrElse wParam < 0 OrElse wParam >= lv.Items.Count Then Exit Sub
            Dim act As MethodInvoker = Nothing
            Select Case msg
                Case LVM_ENSUREVISIBLE
                    act = Sub() lv.EnsureVisible(wParam)
                Case LVM_EDITLABELW
                    If lv.LabelEdit Then act = Sub() lv.Items(wParam).BeginEdit()
            End Select
            If act Is Nothing Then Exit Sub
            If bSend Then act() Else lv.BeginInvoke(act)
        End Sub

        ''' <summary>
        ''' Waits until the window of <paramref name="handle"/> is hidden or gone, at most
        ''' <paramref name="iTimeout"/> milliseconds (0: no limit). A handle that names no shown control (such as
        ''' a menu, which has closed when its Show returns) ends the wait at once.
        ''' </summary>
        Public Shared Sub WaitFor(ByVal handle As IntPtr, ByVal iTimeout As Integer)
            Dim c As Control = Control.FromHandle(handle)
            Dim sw As Stopwatch = Stopwatch.StartNew()
            While c IsNot Nothing AndAlso Not c.IsDisposed AndAlso c.Visible AndAlso (iTimeout <= 0 OrElse sw.ElapsedMilliseconds < iTimeout)
                Threading.Thread.Sleep(50)
            End While
        End Sub

    End Class

End Namespace
