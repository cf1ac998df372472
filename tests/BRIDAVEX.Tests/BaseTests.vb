Imports System.IO
Imports BRIDAVEX.Base

''' <summary>The kept placements and the logs of BRIDAVEX.Base.</summary>
Public Class BaseTests

    <Fact>
    Public Sub FormSet_KeepsThePlacementOfAFormUnderItsKey()
        ' Sets up the folders the test works in before anything is saved, so the placement kept
        ' under "PlacementTest" cannot come from an earlier run.
        UseTestFolders()
        Using f As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(30, 40, 300, 200)}
            f.Show()
            ' The form is saved while shown with a manual start position, so the kept bounds are
            ' exactly 30, 40, 300 by 200.
            FormSet.SaveSet(f, "PlacementTest")
        End Using
        Using f As New Form
            ' GetSet runs before Show, so the restored bounds are already in place when the form
            ' first appears and must equal the saved rectangle.
            FormSet.GetSet(f, "PlacementTest")
            f.Show()
            Assert.Equal(New Rectangle(30, 40, 300, 200), f.Bounds)
            ' A control whose name was never saved gives False.
            Assert.False(FormSet.SetExist(New CheckBox With {.Name = "chkNeverSaved"}))
        End Using
    End Sub

    <Fact>
    Public Sub Logs_WriteTheirRecordAsTheModeAsks()
        Using rtb As New RichTextBox
            Dim lm As New BoxLogMan(rtb) With {.bCriticalMessageBox = False}
            lm.Log("start")
            ' An exception logged in GUI_FOLLOW_LOG mode is written to the box as its message
            ' text.
            lm.Log(New PathNotFoundException("/parts/a.par"), LogMan.LOG_MODE.GUI_FOLLOW_LOG)
            lm.Log("hidden", MsgBoxStyle.Information, LogMan.LOG_MODE.NoLog, Nothing)
            ' "hidden" is missing because its mode is NoLog. The final empty line shows that each
            ' written record ends with a line break.
            Assert.Equal({"start", "Path not found: /parts/a.par", ""}, rtb.Lines)
        End Using
        Dim fl As New FileLogMan With {.LogMode = LogMan.LOG_MODE.NoLog}
        ' The log name is made in a test folder, but in NoLog mode neither StartLog nor Log may
        ' create the file.
        fl.GenerateName(Path.Combine(UseTestFolders(), "nolog"), "run", False)
        fl.StartLog(False, True)
        fl.Log("line")
        Assert.False(File.Exists(fl.FileName))
    End Sub

End Class
