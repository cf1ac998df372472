Imports System.IO
Imports BRIDAVEX.Base
Imports BRIDAVEX.Controls

''' <summary>The option panels and small controls of the Controls, and the settings they keep.</summary>
Public Class OptionPanelTests

    ''' <summary>
    ''' Checking a radio button raises LogModeChanged with its mode: no log gives NoLog, table gives
    ''' SpecificLog and window gives ScreenLog, in the order checked.
    ''' </summary>
    <Fact>
    Public Sub LoggingOptions_ModesAndStartLoggingWritesTheLogBesideTheOutput()
        Dim folder As String = UseTestFolders()
        Using f As New Form, lo As New LoggingOptions
            f.Controls.Add(lo)
            Dim modes As New List(Of LogMan.LOG_MODE)
            AddHandler lo.LogModeChanged, Sub(m) modes.Add(m)
            lo.rdbNoLog.Checked = True
            lo.rdbLogToTable.Checked = True
            lo.rdbLogToWindow.Checked = True
            Assert.Equal("NoLog SpecificLog ScreenLog", String.Join(" ", modes))
            ' Declining the silent mode's question leaves it off and the other options usable.
            AnswerMessageBox(DialogResult.No)
            ' Checking silent mode asks first through a message box; the No answered by ModalUI
            ' unchecks it again and keeps the log-mode radios enabled.
            lo.chkSilentMode.Checked = True
            Assert.False(lo.chkSilentMode.Checked)
            Assert.True(lo.rdbNoLog.Enabled)

            lo.rdbLogToTable.Checked = True
            lo.chkIncludeTime.Checked = False
            Dim lm As New FileLogMan
            ' The log is named after the last part of the source path and placed in the output
            ' file's folder: "/parts/Bolts" with "out/result.xls" gives "out/Bolts.log".
            lo.StartLogging(lm, "/parts/Bolts", Path.Combine(folder, "out", "result.xls"))
            lm.Log("written")
            lm.CloseLog(False)
            Assert.Equal(Path.Combine(folder, "out", "Bolts.log"), lm.FileName)
            ' With include-time off, the last line of the file is the logged text alone.
            Assert.Equal("written", File.ReadAllLines(lm.FileName).Last())
            ' With silent mode left off, the started log keeps critical message boxes on.
            Assert.True(lm.bCriticalMessageBox)
        End Using
    End Sub

    <Fact>
    Public Sub ExcelOptions_ModeIsReportedAndKeptBetweenRuns()
        UseTestFolders()
        ' Both forms carry the same name, so the second control reads back what SaveSet of the
        ' first stored; a new control starts in OPERATING mode.
        Using f As New Form With {.Name = "frmExcelTest"}, eo As New BRIDAVEX.Controls.ExcelOptions
            f.Controls.Add(eo)
            Assert.Equal(BRIDAVEX.Controls.ExcelOptions.VIS_MODE.OPERATING, eo.VisibleMode)
            eo.rdbExcelHidden.Checked = True
            eo.chkKillExcel.Checked = True
            eo.SaveSet()
        End Using
        Using f As New Form With {.Name = "frmExcelTest"}, eo As New BRIDAVEX.Controls.ExcelOptions
            f.Controls.Add(eo)
            Dim raised As New List(Of BRIDAVEX.Controls.ExcelOptions.VIS_MODE)
            AddHandler eo.ExcelVisChangedEvent, Sub(m) raised.Add(m)
            ' GetSet raises ExcelVisChangedEvent once, with the restored HIDDEN mode, and restores
            ' KillExcel.
            eo.GetSet()
            Assert.Equal("HIDDEN", String.Join(" ", raised))
            Assert.Equal(BRIDAVEX.Controls.ExcelOptions.VIS_MODE.HIDDEN, eo.VisibleMode)
            Assert.True(eo.KillExcel)
        End Using
    End Sub

    <Fact>
    Public Sub BrowsePath_EachPathIsKeptUnderItsOwnName()
        UseTestFolders()
        ' Two browse controls on one form keep their saved paths apart by their own names; Text
        ' mirrors the text box.
        Using f As New Form With {.Name = "frmBrowseTest"}, bpIn As New ctrBrowsePath With {.Name = "bpIn"}, bpOut As New ctrBrowsePath With {.Name = "bpOut"}
            f.Controls.AddRange({bpIn, bpOut})
            bpIn.txtPath.Text = "/data/in.xls"
            bpOut.txtPath.Text = "/data/out"
            Assert.Equal("/data/in.xls", bpIn.Text)
            bpIn.SaveSet()
            bpOut.SaveSet()
            bpIn.txtPath.Text = ""
            bpOut.txtPath.Text = ""
            bpIn.GetSet()
            bpOut.GetSet()
            Assert.Equal("/data/in.xls", bpIn.txtPath.Text)
            Assert.Equal("/data/out", bpOut.txtPath.Text)
            ' A cancelled file dialog leaves the path as it was.
            CancelFileDialog()
            ' Fire opens a save dialog that the ModalUI timer cancels, so bOK is false and the
            ' earlier path is kept.
            bpIn.bStyle = ctrBrowsePath.browseStyle.bpFileSave
            bpIn.Fire()
            Assert.False(bpIn.bOK)
            Assert.Equal("/data/in.xls", bpIn.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ProgressBar_ClampsTheValueAndSizesTheStripAndCounter()
        Using pb As New ctrProgressBarFlat With {.Width = 320}
            Dim counter As Control = pb.Controls.Find("lblCounter", True)(0)
            Dim strip As Control = pb.Controls.Find("lblProgress", True)(0)
            pb.Maximum = 200
            ' A value above Maximum is clamped to it, and the counter reads " 200 / 200" with a
            ' leading space; a negative value is clamped to 0.
            pb.Value = 250
            Assert.Equal(200, pb.ProgressValue)
            Assert.Equal(" 200 / 200", counter.Text)
            pb.Value = -5
            Assert.Equal(0, pb.Value)
            pb.Maximum = 100
            pb.Value = 50
            ' The strip width is the control's width times (value - Minimum) / (Maximum -
            ' Minimum): 320 × 50/100 = 160, and after Minimum = 50, 320 × 25/50 = 160.
            Assert.Equal(160, strip.Width)
            pb.Minimum = 50
            pb.Value = 75
            Assert.Equal(160, strip.Width)
        End Using
    End Sub

    <Fact>
    Public Sub IconStorage_GivesAnIconForEachDocumentTypeAndStatus()
        Using ic As New ctrIconStorage
            ' An extension that is padded, upper case, unknown or Nothing each still gets a 16×16
            ' icon.
            For Each ext In {" par ", "PDF", "xyz", Nothing}
                Assert.Equal(New Size(16, 16), ic.GetDocTypeIcon(ext).Size)
            Next
            Assert.NotNull(ic.GetStatusIcon(ADVANCED_STATUS.Error))
        End Using
    End Sub

End Class
