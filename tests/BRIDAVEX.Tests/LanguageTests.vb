Imports BRIDAVEX.Controls
Imports CADTeam.Common

''' <summary>The texts of the user interface (LRS and the designers' LangRes).</summary>
Public Class LanguageTests

    ''' <summary>
    ''' LRS returns the file text for a key, or the caller's default when the key is missing. The
    ''' shared LRS.Instance answers the same way as the Singleton instance.
    ''' </summary>
    <Fact>
    Public Sub LRS_GivesTheFileTextOfTheSectionAskedOrTheCallersDefault()
        Assert.Equal("Please add at least one part file.", Singleton(Of LRS).Instance("bpaNoBulkFile", "#<bpaNoBulkFile>"))
        Assert.Equal("Drawings (*.dxf)|*.dxf", LRS.Instance("peDrawings", "#<peDrawings>"))
        Assert.Equal("#<noSuchKey>", Singleton(Of LRS).Instance("noSuchKey", "#<noSuchKey>"))
        ' With a section named, the key is searched only in that section: DBPlatformPellmell is
        ' found under Exceptions but not without it, and bpaNoBulkFile is not found under
        ' Exceptions.
        Assert.Equal("The database belongs to another platform.", Singleton(Of LRS).Instance("Exceptions", "DBPlatformPellmell", "#<DBPlatformPellmell>"))
        Assert.Equal("#", Singleton(Of LRS).Instance("DBPlatformPellmell", "#"))
        Assert.Equal("#", Singleton(Of LRS).Instance("Exceptions", "bpaNoBulkFile", "#"))
    End Sub

    <Fact>
    Public Sub LangRes_Load_GivesTranslatedControlsTheFileTextAndKeepsInput()
        Using f As New frmPassword
            f.lblPassword.Text = "x"
            f.txtPassword.Text = "secret"
            ' Load gives the label and the form's caption their file texts, overwriting "x", but
            ' leaves the user's input in the text box untouched.
            Singleton(Of LRS).Instance.Load(f.lrPassword)
            Assert.Equal("Enter administrator's password:", f.lblPassword.Text)
            Assert.Equal("Password", f.Text)
            Assert.Equal("secret", f.txtPassword.Text)
        End Using
    End Sub

End Class
