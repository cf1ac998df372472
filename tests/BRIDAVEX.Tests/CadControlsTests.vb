Imports BRIDAVEX.Controls

''' <summary>The Controls that show the CAD system's files: the file type filter and the document viewer.</summary>
Public Class CadControlsTests

    <Fact>
    Public Sub CadFilter_ListsTheCadFileTypesAndReturnsTheCheckedOnes()
        Using f As New ctrCADFilter
            f.SetByCAD()
            ' SetByCAD labels the first five boxes with the CAD system's five file types, in this
            ' order.
            Assert.Equal({"PAR", "PSM", "ASM", "PWD", "DFT"}, {f.chkType1, f.chkType2, f.chkType3, f.chkType4, f.chkType5}.Select(Function(c) c.Text).ToArray())
            ' The sixth box is not one of the listed types; its tag is "N".
            Assert.Equal("N", CStr(f.chkType6.Tag))
            Dim changed As New List(Of String)
            ' FilterChanged passes one string for each change; the handler collects them so their
            ' order can be checked.
            AddHandler f.FilterChanged, Sub(t) changed.Add(t)
            f.chkType2.Checked = True
            ' With one box checked, the filter holds just that type.
            Assert.Equal({"PSM"}, f.GetFilter().Cast(Of String).ToArray())
            f.chkAll.Checked = True
            ' chkAll checks all five types. GetFilter does not fix their order, so they are sorted
            ' before comparing.
            Assert.Equal({"ASM", "DFT", "PAR", "PSM", "PWD"}, f.GetFilter().Cast(Of String).OrderBy(Function(s) s).ToArray())
            ' Checking chkAll raises a single "All" event, not one event for each box it checks.
            Assert.Equal({"PSM", "All"}, changed.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DocViewer_ShowsTheDocumentInThe2DOr3DModeKeptFromTheLastRun()
        UseTestFolders()
        Using f As New Form, dv As New DocViewer
            f.Controls.Add(dv)
            ' The first viewer picks 3D and is then disposed; the second viewer below must pick up
            ' that choice from the test folders.
            dv.rdb3DPreview.Checked = True
        End Using
        Using f As New Form, dv As New DocViewer With {.Dock = DockStyle.Fill}
            f.Controls.Add(dv)
            f.Show()
            dv.Refresh()
            ' The viewer's panel must hold exactly one Preview; Single throws if there are none or
            ' several.
            Dim preview As BRIDAVEX.Base.Cad.Preview = dv.pnlViewer.Controls.OfType(Of BRIDAVEX.Base.Cad.Preview)().Single()
            Assert.True(dv.Is3DPreviewChecked)
            dv.SetDocPreview(New BRIDAVEX.Document.FileDocument("/parts/bolt.par"))
            Assert.Equal("/parts/bolt.par", preview.Filepath)
            ' In 3D mode the bitmap preview is off.
            Assert.False(preview.BMPPreviewEnabled)
            dv.rdb2DPreview.Checked = True
            ' Switching to 2D turns the bitmap preview on and keeps the same file in the Preview.
            Assert.True(preview.BMPPreviewEnabled)
            Assert.Equal("/parts/bolt.par", preview.Filepath)
        End Using
    End Sub

End Class
