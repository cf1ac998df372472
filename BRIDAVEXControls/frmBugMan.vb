' Shows an error dialog for a caught exception. The constructor stores the exception, product name
' and version, and Load puts the name into the captions and the full exception text into the text
' box. More and Less switch between a short and a tall window height, and both heights are scaled
' once for the screen ratio at load. Create writes the details to a timestamped text file in a
' Reports temp folder, tries to open it, then closes the form.
Imports BRIDAVEX.Base

Partial Public Class frmBugMan

    Public Sub New(ByVal pEx As Exception, ByVal sProduct As String, ByVal sProductVersion As String)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        pException = pEx
        sAppName = sProduct
        sVersion = sProductVersion

    End Sub

    Private pException As Exception
    Private sAppName As String
    Private sVersion As String                  'Version

    ''' <summary>
    ''' These are the collapsed and expanded heights in pixels. BigFontsCorrection multiplies both
    ''' by the vertical ratio, so 160 at a ratio of 1.25 becomes 200; it must run before SetControls
    ''' reads them.
    ''' </summary>
    Private MinSize As Integer = 160
    Private MaxSize As Integer = 400

    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Long

    Private Sub frmBugMan_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        pException = Nothing
    End Sub

    Private Sub frmBugMan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Replaces each "xxx" placeholder in the designer captions with the product name.
        Text = Replace(Text, "xxx", sAppName)
        lblAppName.Text = sAppName
        lblBug.Text = Replace(lblBug.Text, "xxx", sAppName)
        txtBug.Text = pException.ToString

        BigFontsCorrection()   'Big fonts correction
        SetControls(True)

    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Close()
    End Sub

    Private Sub btnMore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMore.Click
        SetControls(False)
    End Sub

    Private Sub btnLess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLess.Click
        SetControls(True)
    End Sub

    Private Sub btnCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreate.Click

        Dim sTempDirectory As String = FileServer.BuildPath(FileServer.GetTempDirectory, "Reports")

        If Not System.IO.Directory.Exists(sTempDirectory) Then System.IO.Directory.CreateDirectory(sTempDirectory)
        ' The file name uses Application.ProductName rather than the product name passed in. The
        ' stamp has one-second resolution, so two reports within the same second get the same path
        ' and CreateText overwrites the first.
        sTempDirectory += "\ErrReport_" & Replace(Application.ProductName, " ", "_") & "_" & Format(Now, "yyMMddHHmmss") & ".txt"
        Dim stream_writer As System.IO.StreamWriter = System.IO.File.CreateText(sTempDirectory)

        stream_writer.WriteLine(sAppName)
        stream_writer.WriteLine(sVersion)
        stream_writer.WriteLine(Now)

        stream_writer.Write(pException.ToString)
        stream_writer.Close()

        Try
            ' Opens the report with its associated program; any failure is ignored and the form
            ' still closes.
            Process.Start(sTempDirectory)
        Catch exc As System.Exception
        End Try

        Close()
    End Sub

    Private Sub BigFontsCorrection()

        Dim ScreenRatioX, ScreenRatioY As Double

        ScreenRatioX = Core.GetScreenRatioX()
        ScreenRatioY = Core.GetScreenRatioY()

        'Scale form 
        Me.Scale(CSng(ScreenRatioX), CSng(ScreenRatioY))

        MinSize *= ScreenRatioY
        MaxSize *= ScreenRatioY

    End Sub

    Private Sub SetControls(ByVal bMore As Boolean)
        btnMore.Visible = bMore
        btnLess.Visible = Not bMore
        ' True picks the short height, which hides the details area.
        Height = IIf(bMore, MinSize, MaxSize)
    End Sub

End Class
