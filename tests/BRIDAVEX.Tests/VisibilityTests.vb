Imports System.IO
Imports System.Reflection
Imports BRIDAVEX.Controls

''' <summary>The visibility wrappers, the drop-down button and the DXF viewer.</summary>
Public Class VisibilityTests

    ''' <summary>
    ''' A plain Button sits beside a Visibility.UserControl. Hiding the button alone leaves the
    ''' group box shown, hiding the user control as well hides it, and showing the user control
    ''' again brings it back. The change list requires each add and remove to be raised exactly
    ''' once, in order.
    ''' </summary>
    <Fact>
    Public Sub GroupBox_HidesWithItsLastVisibleChildAndShowsForAManagedOne()
        Using f As New Form, gb As New Visibility.GroupBox, uc As New Visibility.UserControl, b As New Button
            Dim changes As New List(Of String)
            AddHandler gb.ControlAdded, Sub(s, e) changes.Add("+" & e.Control.Name)
            AddHandler gb.ControlRemoved, Sub(s, e) changes.Add("-" & e.Control.Name)
            uc.Name = "uc" : b.Name = "b"
            gb.Controls.Add(uc)
            gb.Controls.Add(b)
            f.Controls.Add(gb)
            ' Control.Visible reads False while any parent is hidden, so the form must be shown
            ' before the visibility asserts mean anything.
            f.Show()
            b.Visible = False
            Assert.True(gb.Visible)
            uc.Visible = False
            Assert.False(gb.Visible)
            uc.Visible = True
            Assert.True(gb.Visible)
            gb.Controls.Remove(b)
            Assert.Equal({"+uc", "+b", "-b"}, changes)
        End Using
    End Sub

    <Fact>
    Public Sub SwitchContainer_ShowsOneChildAtATime()
        Using f As New Form, sc As New SwitchContainer, a As New Label, b As New Label, c As New Label
            a.Name = "a" : b.Name = "b" : c.Name = "c"
            f.Controls.Add(sc)
            ' Children are added inside BeginInit/EndInit, and after EndInit the last one added,
            ' c, is expected to be the selected child.
            sc.BeginInit()
            sc.Controls.AddRange(New Control() {a, b, c})
            sc.EndInit()
            f.Show()
            Assert.Same(c, sc.SelectedControl)
            ' Selecting by name shows that child docked to fill and hides the others.
            sc.SelectedControlName = "a"
            Assert.True(a.Visible)
            Assert.False(c.Visible)
            Assert.Equal(DockStyle.Fill, a.Dock)
            ' Removing the selected child moves the selection to b, the first of the remaining b
            ' and c, and shows it.
            sc.Controls.Remove(a)
            Assert.Same(b, sc.SelectedControl)
            Assert.True(b.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DropDown_ToggleFollowsItsMenu()
        ' The toggle button mirrors the menu: Text is passed on to it, with no menu the chosen
        ' behavior hides or disables it, and a menu with one item enables it.
        Using f As New Form, dd As New DropDownControl
            f.Controls.Add(dd)
            f.Show()
            dd.Text = "Norms"
            Assert.Equal("Norms", dd.Button.Text)
            dd.DropDownBehavior = DropDownControl.DropDownBehaviorEnum.HIDE_ON_EMPTY_LIST
            Assert.False(dd.DropDown.Visible)
            dd.DropDownBehavior = DropDownControl.DropDownBehaviorEnum.DISABLE_ON_EMPTY_LIST
            Assert.False(dd.DropDown.Enabled)
            dd.ContextMenu = New ContextMenu({New MenuItem("DIN")})
            Assert.True(dd.DropDown.Enabled)
            ' The menu opened by the toggle is closed as soon as its loop runs (Mono keeps its window in Menu.Wnd);
            ' the toggle is checked and unchecked on the form's thread.
            Dim ui As Integer = Threading.Thread.CurrentThread.ManagedThreadId
            ' A concurrent queue, so CheckedChanged raised off the UI thread would still be
            ' recorded and then caught by the last assert.
            Dim raisedOn As New Concurrent.ConcurrentQueue(Of Integer)
            AddHandler dd.DropDown.CheckedChanged, Sub(s, e) raisedOn.Enqueue(Threading.Thread.CurrentThread.ManagedThreadId)
            ' Posted with BeginInvoke, the hide runs only when a message loop pumps, which is the
            ' menu's own loop once Checked = True has opened it. The window is read by reflection
            ' from the non-public field.
            f.BeginInvoke(New MethodInvoker(Sub() CType(GetType(Menu).GetField("Wnd", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dd.ContextMenu), Control).Hide()))
            dd.DropDown.Checked = True
            Dim sw As Stopwatch = Stopwatch.StartNew()
            ' Pumps messages until both the check and the uncheck have been raised, giving up
            ' after five seconds so a menu that never closes fails the asserts instead of hanging.
            While raisedOn.Count < 2 AndAlso sw.ElapsedMilliseconds < 5000
                Application.DoEvents()
            End While
            Assert.False(dd.DropDown.Checked)
            Assert.Equal({ui, ui}, raisedOn)
        End Using
    End Sub

    <Fact>
    Public Sub DxfViewer_TakesOnlyDrawingsAndMakesThumbnails()
        ' A file holding only the 0 and EOF group lines, which LoadFile accepts as a drawing.
        Dim dxf As String = Path.Combine(Path.GetTempPath(), "BRIDAVEX.Tests.dxf")
        File.WriteAllText(dxf, "0" & vbLf & "EOF" & vbLf)
        Using dv As New DxfViewer With {.Size = New Size(120, 40)}, unloaded As New DxfViewer With {.Size = New Size(120, 40)}
            ' A file whose extension is not .dxf is refused with NotSupportedException.
            Assert.Throws(Of NotSupportedException)(Sub() dv.LoadFile("part.par"))
            ' A drag by 4 and 4 pixels pans as far as one by 8 (the viewer writes its offset at the top left).
            Dim shots As New List(Of Byte())
            ' Two drags both go from x = 10 to x = 18: one passes through 14 in two moves of 4,
            ' the other makes a single move of 8. Equal snapshots mean the pan follows the net
            ' movement.
            For Each xs As Integer() In {New Integer() {14, 18}, New Integer() {18}}
                ' Reloading before each drag puts both runs at the same starting view, so the
                ' second shot is not shifted by the first drag.
                dv.LoadFile(dxf)
                Raise(dv, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
                For Each x As Integer In xs
                    Raise(dv, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, x, 10, 0))
                Next
                Raise(dv, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, xs.Last(), 10, 0))
                shots.Add(Shot(dv))
            Next
            Assert.Equal(shots(1), shots(0))
            ' Another file's type closes the drawing: the viewer paints as one that never loaded.
            Assert.Throws(Of NotSupportedException)(Sub() dv.LoadFile("part.par"))
            ' unloaded has the same size and never loaded a file, so equal bytes mean the failed
            ' load cleared the drawing.
            Assert.Equal(Shot(unloaded), Shot(dv))
        End Using
        ' The shared DrawDXF renders at the requested size and returns Nothing when the file does
        ' not exist.
        Assert.Equal(New Size(64, 48), DxfViewer.DrawDXF(dxf, 64, 48).Size)
        Assert.Null(DxfViewer.DrawDXF(dxf & ".missing", 64, 48))
    End Sub

    ''' <summary>What the control paints, as PNG bytes.</summary>
    Private Shared Function Shot(ByVal c As Control) As Byte()
        ' DrawToBitmap paints the control into the bitmap whether or not it is on screen, and the
        ' PNG bytes let two renders be compared element by element.
        Using bmp As New Bitmap(c.Width, c.Height), m As New MemoryStream
            c.DrawToBitmap(bmp, New Rectangle(Point.Empty, c.Size))
            bmp.Save(m, Imaging.ImageFormat.Png)
            Return m.ToArray()
        End Using
    End Function

End Class
