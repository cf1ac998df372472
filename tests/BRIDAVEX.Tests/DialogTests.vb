Imports System.IO
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.Licensing
Imports BRIDAVEX.Controls

''' <summary>The small dialogs of the Controls: crash report, text input, password, server login, about box, help and licence files.</summary>
Public Class DialogTests

    <Fact>
    Public Sub BugMan_CreateLogFile_WritesReportAndCloses()
        ' Counts the existing reports first, so the test shows that a new file appeared even when
        ' earlier runs left files behind; a missing folder counts as zero.
        Dim reports As String = Path.Combine(FileServer.GetTempDirectory(), "Reports")
        Dim before As Integer = If(Directory.Exists(reports), Directory.GetFiles(reports).Length, 0)
        Using f As New frmBugMan(New InvalidOperationException("disk full"), "Part Tool", "2.1")
            f.Show()
            Assert.Contains("Part Tool", f.lblBug.Text)
            ' Clicking the create button is expected to write the report and hide the form.
            Raise(f.btnCreate, "OnClick", EventArgs.Empty)
            Assert.False(f.Visible)
        End Using
        ' Takes the newest file by write time as this run's report, since the folder may hold
        ' older ones.
        Dim report As String = Directory.GetFiles(reports).OrderBy(Function(p) File.GetLastWriteTime(p)).Last()
        Assert.True(Directory.GetFiles(reports).Length > before)
        Dim lines As String() = File.ReadAllLines(report)
        ' The report starts with the application name and version given to the constructor, and
        ' later holds the exception type and message.
        Assert.Equal({"Part Tool", "2.1"}, lines.Take(2).ToArray())
        Assert.Contains("InvalidOperationException: disk full", File.ReadAllText(report))
    End Sub

    <Fact>
    Public Sub Input_RemovesAForbiddenCharacterWithAMessageAndGivesSpacesAsUnderscores()
        Using f As New frmInput("Name")
            ' With the database character set, '?' counts as forbidden; the queued OK answers the
            ' message box the dialog shows when it strips the character.
            f.notSupportedChars = frmInput.DBNotSuppChars
            AnswerMessageBox(DialogResult.OK)
            f.txt.Text = "M6 x20?"
            Assert.Equal("M6 x20", f.txt.Text)
            Assert.StartsWith("These characters are not allowed:", Answered.Last())
            Assert.True(f.btnOk.Enabled)
            ' GetInput gives the space as an underscore, while the text box keeps the space.
            Assert.Equal("M6_x20", f.GetInput())
            f.txt.Text = ""
            Assert.False(f.btnOk.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Password_GivesOKWrongPasswordOrCancel()
        ' Each case is the typed text, whether OK is clicked, and the expected result. 'Secret'
        ' against the stored 'SECRET' gives OK, so the comparison ignores case; without the OK
        ' click the result is Cancel even for a matching text.
        For Each c In {Tuple.Create("Secret", True, frmPassword.RESULT.OK), Tuple.Create("wrong", True, frmPassword.RESULT.WrongPassword), Tuple.Create("secret", False, frmPassword.RESULT.Cancel)}
            Using f As New frmPassword
                f.Password = "SECRET"
                f.Show()
                f.txtPassword.Text = c.Item1
                If c.Item2 Then Raise(f.btnOK, "OnClick", EventArgs.Empty)
                f.Close()
                Assert.Equal(c.Item3, f.PassDialogResult)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub DBServerLogin_EnterInPassword_ConfirmsOnlyWhileOKEnabled()
        Using f As New DBServerLogin
            ' Enter in the password box sets DialogResult only while OK is enabled; with OK
            ' disabled the result stays None.
            f.btnOK.Enabled = False
            Raise(f.txtPassword, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(DialogResult.None, f.DialogResult)
            f.btnOK.Enabled = True
            Raise(f.txtPassword, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub About_ShowsTheLicenceClientWithoutLicenceOrTheApplication()
        ' Port 1 fixes the server label as host, colon and port, followed by empty parentheses;
        ' the client has no licence, so the customer ID stays empty.
        LicenseClient.PortNumber = 1
        Using f As New frmAbout(Nothing, "About", "Part Tool", "2.1", New LicenseClient("localhost", "BulkPartAdder"))
            f.Show()
            Assert.Equal("", f.lblCustomerID.Text)
            Assert.Equal("BulkPartAdder", f.lblLicenseID.Text)
            Assert.Equal("localhost:1 ()", f.lblLicenseServer.Text)
            Assert.Equal("2.1", f.txtVersion_XP.Text)
        End Using
        ' The parameterless constructor must still fill the product name, and the caption is
        ' 'About ' followed by that name.
        Using f As New frmAbout()
            f.Show()
            Assert.NotEqual("", f.lblProductName.Text)
            Assert.Equal("About " & f.lblProductName.Text, f.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Help_WithoutAHelpFileSaysSo()
        Using f As New Form
            AnswerMessageBox(DialogResult.OK)
            ' No help file is found here, so ShowHelp shows a message starting 'Help is not
            ' available.', answered by the queued OK.
            Call New BRIDAVEX.Utilities.Help().ShowHelp(f, "Database_Manager.htm")
            Assert.StartsWith("Help is not available.", Answered.Last())
        End Using
    End Sub

    <Fact>
    Public Sub LicenceWizard_ApplyCollectsEachFileOnceAndDeletedRowsNot()
        Using f As New frmLicenceWizard
            f.Show()
            ' The file dialog is cancelled, so no file is added and the grid keeps its single row.
            CancelFileDialog()
            Raise(f.btnSelectFiles, "OnClick", EventArgs.Empty)
            Assert.Equal(1, f.flxFiles.Rows.Count)
            ' Rows 1 to 3 hold a.lic, b.lic and a.lic again; deleting row 2 removes b.lic, so
            ' Apply collects a.lic once and not b.lic.
            f.flxFiles.Rows.Count = 4
            f.flxFiles(1, "Filename") = "/lic/a.lic"
            f.flxFiles(2, "Filename") = "/lic/b.lic"
            f.flxFiles(3, "Filename") = "/lic/a.lic"
            f.flxFiles.Row = 2
            f.mnuDeleteRow.PerformClick()
            Raise(f.btnApply, "OnClick", EventArgs.Empty)
            Assert.Equal({"/lic/a.lic"}, f.cllFiles.Cast(Of String)())
            Assert.False(f.Visible)
        End Using
    End Sub

End Class
