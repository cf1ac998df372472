Imports BRIDAVEX.Controls

''' <summary>The Controls that show the CAD system's files: the file type filter.</summary>
Public Class CadControlsTests

    <Fact>
    Public Sub CadFilter_ListsTheCadFileTypesAndReturnsTheCheckedOnes()
        Using f As New ctrCADFilter
            f.SetByCAD()
            Assert.Equal({"PAR", "PSM", "ASM", "PWD", "DFT"}, {f.chkType1, f.chkType2, f.chkType3, f.chkType4, f.chkType5}.Select(Function(c) c.Text).ToArray())
            Assert.Equal("N", CStr(f.chkType6.Tag))
            Dim changed As New List(Of String)
            AddHandler f.FilterChanged, Sub(t) changed.Add(t)
            f.chkType2.Checked = True
            Assert.Equal({"PSM"}, f.GetFilter().Cast(Of String).ToArray())
            f.chkAll.Checked = True
            Assert.Equal({"ASM", "DFT", "PAR", "PSM", "PWD"}, f.GetFilter().Cast(Of String).OrderBy(Function(s) s).ToArray())
            Assert.Equal({"PSM", "All"}, changed.ToArray())
        End Using
    End Sub

End Class
