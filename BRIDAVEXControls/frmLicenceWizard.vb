' Collects licence file paths in a grid and, on Apply, copies them into the public cllFiles
' collection for the caller to read after the form closes. Row 0 holds the column caption, so file
' rows start at 1, and the constructor leaves only that row. Browsing appends the chosen files
' below the existing rows, and the context menu removes the current row. Captions come from
' localized string lookups.
Imports CADTeam.Common
Imports BRIDAVEX.Base.FileServer

Public Class frmLicenceWizard

#Region " Windows Form Designer generated code "

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    flxFiles.Cols("Filename").Caption = Singleton(Of LRS).Instance("strFileName", "#<strFileName>")
    flxFiles.Rows.Count = 1
  End Sub

#End Region

  Private Sub btnSelectFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFiles.Click
    Dim browse As New BrowseDialog
    Dim i As Integer
    Dim row As Integer

    browse.MultiSelect = True
    browse.Filter = Singleton(Of LRS).Instance("strLicFileFilter", "#<strLicFileFilter>")
    Try
      browse.ShowDialog(BROWSE_STYLE.OPEN_FILE, Nothing)

      ' The current count is the index of the first new row; with 3 rows and 2 chosen files, the
      ' paths go to rows 3 and 4 and the count becomes 5.
      row = flxFiles.Rows.Count
      flxFiles.Rows.Count = flxFiles.Rows.Count + browse.FileNames.Length
      For i = 0 To browse.FileNames.Length - 1
        flxFiles(i + row, "Filename") = browse.FileNames(i)
      Next
    Catch ex As Exception
    End Try
  End Sub

  Private Sub frmLicenceWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    mnuDeleteRow.Text = Singleton(Of LRS).Instance("pipDeleteRow", "#<pipDeleteRow>")
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub

  Private Sub mnuDeleteRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteRow.Click
    Try
      ' Removes whichever row is current; any error from the grid is ignored.
      flxFiles.Rows.Remove(flxFiles.Row)
    Catch ex As Exception

    End Try
  End Sub

  Public dsFiles As New DataSet
  Public cllFiles As New Collection
  Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
    Dim rigaLic As Integer

    For rigaLic = 1 To flxFiles.Rows.Count - 1
      Try
        ' The path is also the key, so a duplicate path makes Collection.Add throw, and the empty
        ' Catch keeps only the first copy.
        cllFiles.Add(flxFiles.Item(rigaLic, 0), CStr(flxFiles.Item(rigaLic, 0)))
      Catch ex As Exception

      End Try
    Next
    Me.Close()
  End Sub
End Class
