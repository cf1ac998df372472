Imports System.IO
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.Controls.MultipleState
Imports CADTeam.Common

''' <summary>The settings, kept placements, logs and common services of BRIDAVEX.Base.</summary>
Public Class BaseTests

    <Fact>
    Public Sub Settings_AreKeptInTheSettingsFile()
        UseTestFolders()
        Settings.TargetPlatform = Settings.eTargetPlatform.Talbetro
        Settings.SupportedLanguages = {Language.English, Language.German}
        Dim lines As String() = File.ReadAllLines(Settings.SettingsFile)
        Assert.Contains("TargetPlatform=Talbetro", lines)
        Assert.Contains("SupportedLanguages=9,7", lines)
        Assert.Equal(Settings.eTargetPlatform.Talbetro, Settings.TargetPlatform)
        Assert.Equal("EN DE", String.Join(" ", Settings.SupportedLanguages.Select(Function(l) If(l = Language.German, "DE", "EN"))))
    End Sub

    <Fact>
    Public Sub FormSet_KeepsThePlacementOfAFormUnderItsKey()
        UseTestFolders()
        Using f As New Form With {.StartPosition = FormStartPosition.Manual, .Bounds = New Rectangle(30, 40, 300, 200)}
            f.Show()
            FormSet.SaveSet(f, "PlacementTest")
        End Using
        Using f As New Form
            FormSet.GetSet(f, "PlacementTest")
            f.Show()
            Assert.Equal(New Rectangle(30, 40, 300, 200), f.Bounds)
            Assert.False(FormSet.SetExist(New CheckBox With {.Name = "chkNeverSaved"}))
        End Using
    End Sub

    <Fact>
    Public Sub Logs_WriteTheirRecordAsTheModeAsks()
        Using rtb As New RichTextBox
            Dim lm As New BoxLogMan(rtb) With {.bCriticalMessageBox = False}
            lm.Log("start")
            lm.Log(New PathNotFoundException("/parts/a.par"), LogMan.LOG_MODE.GUI_FOLLOW_LOG)
            lm.Log("hidden", MsgBoxStyle.Information, LogMan.LOG_MODE.NoLog, Nothing)
            Assert.Equal({"start", "Path not found: /parts/a.par", ""}, rtb.Lines)
        End Using
        Dim fl As New FileLogMan With {.LogMode = LogMan.LOG_MODE.NoLog}
        fl.GenerateName(Path.Combine(UseTestFolders(), "nolog"), "run", False)
        fl.StartLog(False, True)
        fl.Log("line")
        Assert.False(File.Exists(fl.FileName))
    End Sub

    <Fact>
    Public Sub Core_ReplacesEveryMatchAsComparedAndGivesTheLastCategory()
        Assert.Equal("a-b-c", Core.ReplaceString("aXbxc", "x", "-", StringComparison.OrdinalIgnoreCase))
        Assert.Equal("aXb-c", Core.ReplaceString("aXbxc", "x", "-", StringComparison.Ordinal))
        Assert.Equal("M6", Core.GetLastCat("\Screws\Hex\M6\"))
    End Sub

    <Fact>
    Public Sub MultipleState_ControlsShowTheirState()
        Using chk As New BRIDAVEX.Base.Controls.MultipleState.CheckBox, btn As New BRIDAVEX.Base.Controls.MultipleState.Button, icons As New ImageList
            icons.Images.AddRange({New Bitmap(16, 16), New Bitmap(16, 16), New Bitmap(16, 16)})
            chk.ImageList = icons
            chk.multipleState.states.AddRange({New ButtonBaseElement("Unchecked") With {.ImageIndex = 1}, New ButtonBaseElement("Checked") With {.ImageIndex = 2}})
            chk.EndInit()
            Assert.Equal(1, chk.ImageIndex)
            chk.Checked = True
            Assert.Equal(2, chk.ImageIndex)
            btn.multipleState.states.AddRange({New ControlElement With {.Text = "Find"}, New ControlElement With {.Text = "Fill"}})
            btn.EndInit()
            Raise(btn, "OnClick", EventArgs.Empty)
            Assert.Equal("Fill", btn.Text)
            btn.CycleOnClick = False
            btn.SetState(btn.multipleState.states(0))
            Raise(btn, "OnClick", EventArgs.Empty)
            Assert.Equal("Find", btn.Text)
        End Using
    End Sub

    <Fact>
    Public Sub GridStyles_AreFoundUnderTheNameOfEachPropertyClass()
        Using g As New C1.Win.C1FlexGrid.C1FlexGrid
            Core.AddGridStyles(g)
            For Each pc In {CADTeam.Common.Streams.PROP_CLASS.PRC_OPTIONAL, CADTeam.Common.Streams.PROP_CLASS.PC_NUMIVAL, CADTeam.Common.Streams.PROP_CLASS.PCLS_CUSTOM}
                Assert.Equal(Core.GetPropColor(pc), g.Styles(pc.ToString().ToUpper()).BackColor)
            Next
            Assert.NotEqual(Core.GetPropColor(CADTeam.Common.Streams.PROP_CLASS.PCLS_VARIANT), Core.GetPropColor(CADTeam.Common.Streams.PROP_CLASS.PCLS_CUSTOM))
        End Using
    End Sub

End Class
