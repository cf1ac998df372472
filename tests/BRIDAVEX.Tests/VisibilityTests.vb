Imports System.IO
Imports BRIDAVEX.Controls

''' <summary>The visibility wrappers, the drop-down button and the DXF viewer.</summary>
Public Class VisibilityTests

    <Fact>
    Public Sub GroupBox_HidesWithItsLastVisibleChildAndShowsForAManagedOne()
        Using f As New Form, gb As New Visibility.GroupBox, uc As New Visibility.UserControl, b As New Button
            gb.Controls.Add(uc)
            gb.Controls.Add(b)
            f.Controls.Add(gb)
            f.Show()
            b.Visible = False
            Assert.True(gb.Visible)
            uc.Visible = False
            Assert.False(gb.Visible)
            uc.Visible = True
            Assert.True(gb.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SwitchContainer_ShowsOneChildAtATime()
        Using f As New Form, sc As New SwitchContainer, a As New Label, b As New Label, c As New Label
            a.Name = "a" : b.Name = "b" : c.Name = "c"
            f.Controls.Add(sc)
            sc.BeginInit()
            sc.Controls.AddRange(New Control() {a, b, c})
            sc.EndInit()
            f.Show()
            Assert.Same(c, sc.SelectedControl)
            sc.SelectedControlName = "a"
            Assert.True(a.Visible)
            Assert.False(c.Visible)
            Assert.Equal(DockStyle.Fill, a.Dock)
            sc.Controls.Remove(a)
            Assert.Same(b, sc.SelectedControl)
            Assert.True(b.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DropDown_ToggleFollowsItsMenu()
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
        End Using
    End Sub

    <Fact>
    Public Sub DxfViewer_TakesOnlyDrawingsAndMakesThumbnails()
        Dim dxf As String = Path.Combine(Path.GetTempPath(), "BRIDAVEX.Tests.dxf")
        File.WriteAllText(dxf, "0" & vbLf & "EOF" & vbLf)
        Using dv As New DxfViewer
            Assert.Throws(Of NotSupportedException)(Sub() dv.LoadFile("part.par"))
            dv.LoadFile(dxf)
        End Using
        Assert.Equal(New Size(64, 48), DxfViewer.DrawDXF(dxf, 64, 48).Size)
        Assert.Null(DxfViewer.DrawDXF(dxf & ".missing", 64, 48))
    End Sub

End Class
