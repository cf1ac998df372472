Imports System.IO

Namespace BRIDAVEX.Base

    ''' <summary>
    ''' Keeps the placement of forms and the values of option controls between runs, as key=value lines in the
    ''' file FormSet.txt beside the settings file. A form is kept under its name or a key of the caller; a
    ''' control under the name of its form and its own name. It is a module, so that its members are also
    ''' reached without the class name where BRIDAVEX.Base is imported.
    ''' </summary>
    Public Module FormSet

        Private m_values As Dictionary(Of String, String)

        Private ReadOnly Property SetFile() As String
            Get
                Return Path.Combine(Path.GetDirectoryName(Settings.SettingsFile), "FormSet.txt")
            End Get
        End Property

        Private Function Values() As Dictionary(Of String, String)
            If m_values Is Nothing Then m_values = Settings.ReadValues(SetFile)
            Return m_values
        End Function

        Private Sub Save()
            Settings.WriteValues(SetFile, Values)
        End Sub

        ''' <summary>The key of a control: the name of its form and its own name.</summary>
        Private Function ControlKey(ByVal ctrl As Control) As String
            Dim f As Form = ctrl.FindForm()
            Return If(f Is Nothing, "", f.Name & ".") & ctrl.Name
        End Function

        ''' <summary>Restores the placement of <paramref name="frm"/> kept under its name.</summary>
        Public Sub GetSet(ByVal frm As Form)
            GetSet(frm, frm.Name)
        End Sub

        ''' <summary>Restores the placement (position, size and window state) of <paramref name="frm"/> kept under <paramref name="key"/>.</summary>
        Public Sub GetSet(ByVal frm As Form, ByVal key As String)
            Dim s As String = Nothing
            If Not Values.TryGetValue("Form." & key, s) Then Exit Sub
            Dim v As String() = s.Split(","c)
            frm.StartPosition = FormStartPosition.Manual
            frm.Bounds = New Rectangle(CInt(v(0)), CInt(v(1)), CInt(v(2)), CInt(v(3)))
            If CInt(v(4)) = FormWindowState.Maximized Then frm.WindowState = FormWindowState.Maximized
        End Sub

        ''' <summary>Restores only the position of <paramref name="frm"/> kept under <paramref name="key"/>.</summary>
        Public Sub GetFormLocation2(ByVal frm As Form, ByVal key As String)
            Dim s As String = Nothing
            If Not Values.TryGetValue("Form." & key, s) Then Exit Sub
            Dim v As String() = s.Split(","c)
            frm.Location = New Point(CInt(v(0)), CInt(v(1)))
        End Sub

        ''' <summary>Keeps the placement of <paramref name="frm"/> under its name.</summary>
        Public Sub SaveSet(ByVal frm As Form)
            SaveSet(frm, frm.Name)
        End Sub

        ''' <summary>Keeps the placement of <paramref name="frm"/> under <paramref name="key"/>; a minimized form keeps its normal placement.</summary>
        Public Sub SaveSet(ByVal frm As Form, ByVal key As String)
            Dim b As Rectangle = If(frm.WindowState = FormWindowState.Normal, frm.Bounds, frm.RestoreBounds)
            Values()("Form." & key) = String.Join(",", b.X, b.Y, b.Width, b.Height, CInt(frm.WindowState))
            Save()
        End Sub

        ''' <summary>Restores the value of an option control: Checked of a check box or radio button, else Text.</summary>
        Public Sub GetSet(ByVal ctrl As Control)
            Dim s As String = Nothing
            If Not Values.TryGetValue(ControlKey(ctrl), s) Then Exit Sub
            If TypeOf ctrl Is CheckBox Then
                DirectCast(ctrl, CheckBox).Checked = CBool(s)
            ElseIf TypeOf ctrl Is RadioButton Then
                DirectCast(ctrl, RadioButton).Checked = CBool(s)
            Else
                ctrl.Text = s
            End If
        End Sub

        ''' <summary>Keeps the value of an option control.</summary>
        Public Sub SaveSet(ByVal ctrl As Control)
            If TypeOf ctrl Is CheckBox Then
                Values()(ControlKey(ctrl)) = DirectCast(ctrl, CheckBox).Checked.ToString()
            ElseIf TypeOf ctrl Is RadioButton Then
                Values()(ControlKey(ctrl)) = DirectCast(ctrl, RadioButton).Checked.ToString()
            Else
                Values()(ControlKey(ctrl)) = ctrl.Text.Replace(vbCr, "").Replace(vbLf, "")
            End If
            Save()
        End Sub

        ''' <summary>True when a value of <paramref name="ctrl"/> is kept.</summary>
        Public Function SetExist(ByVal ctrl As Control) As Boolean
            Return Values.ContainsKey(ControlKey(ctrl))
        End Function

    End Module

End Namespace
