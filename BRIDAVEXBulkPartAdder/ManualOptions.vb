' Builds a list of file paths, either picked one by one or found by walking a folder tree, and
' passes it to the shared edit report. The paths live in colFiles, whose Add helper skips
' duplicates. Each handler that changes the collection then calls RefreshList, which rebuilds the
' list box and sets the remove buttons. Setting Report calls RebindReport, which refills the
' collection from the report's part rows. UpdateReport hands the collection back to the report's
' LoadVars as an array.
Imports System.Collections.Specialized
Imports System.Windows.Forms
Imports CADTeam.Common
Imports CADTeam.Utils
Imports BRIDAVEX.Base

''' <summary>
''' options for adding files
''' </summary>
Partial Public Class ManualOptions
    Implements I_SingleLangConsumer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Singleton(Of LRS).Instance.Load(lrManualOptions)
        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Interface Implementation"
    Protected WithEvents er As SingleLangEditReport
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report
        Get
            Return er
        End Get
        Set(ByVal Value As SingleLangEditReport)
            ' The setter reloads the list at once, so er must not be Nothing: RebindReport walks
            ' er.PartVal.
            er = Value
            RebindReport()
        End Set
    End Property

    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
        colFiles.Clear()
        For Each pvr As SingleLangEditSet.PartValRow In er.PartVal
            ' Only rows with a file name and a non-negative part id are listed. Len of Nothing is
            ' 0 in VB, so a missing name is skipped too. The list holds the part's path, as the
            ' grid's file name has no folder.
            If Len(pvr.strFileName) > 0 And pvr._idPart >= 0 Then
                ' Adds directly rather than through Add, so two rows pointing at the same part
                ' give two entries.
                colFiles.Add(er.DataSource.VarDef.FindByidVar(pvr._idPart).strPath)
            End If
        Next
        RefreshList()
    End Sub
    ''' <summary>
    ''' onPrev is not used, and the result is True whenever LoadVars returns without throwing.
    ''' </summary>
    Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        er.DataSource.LoadVars(GetFilesArray())
        lbxFiles.DataSource = Nothing
        Return True
    End Function
#End Region

#Region "file collection  methods"
    ''' <summary>
    ''' files to add
    ''' </summary>
    Private colFiles As New StringCollection

    Private Function GetFilesArray() As String()
        ' VB array bounds are upper indices, so 3 files give al(2) with slots 0 to 2, and 0 files
        ' give al(-1), an empty array.
        Dim al(colFiles.Count - 1) As String
        colFiles.CopyTo(al, 0)
        Return al
    End Function

    Private Sub Add(ByVal path As String)
        ' StringCollection.Contains compares case-sensitively, so paths differing only in letter
        ' case are both kept.
        If Not colFiles.Contains(path) Then
            colFiles.Add(path)
        End If
    End Sub

    Private Sub RefreshList()
        lbxFiles.Items.Clear()
        For Each sPath As String In colFiles
            lbxFiles.Items.Add(sPath)
        Next

        btnRemoveAll.Enabled = colFiles.Count > 0
        ' Items.Clear above also clears the selection, so right after a refresh this disables
        ' Remove.
        btnRemove.Enabled = lbxFiles.SelectedIndices.Count > 0
    End Sub
#End Region

#Region "button handlers"
    Private Sub btnMultiSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMultiSelect.Click
        Try
            Dim bd As New FileServer.BrowseDialog
            bd.Title = lblFiles.Text
            bd.CheckFileExists = True
            bd.MultiSelect = True
            ' The six localized entries are joined with "|" in this order, which sets the order of
            ' the dialog's filter choices.
            bd.Filter = Singleton(Of LRS).Instance("strSEDocuments", "#<strSEDocuments>") +
                        "|" + Singleton(Of LRS).Instance("strSEPart", "#<strSEPart>") +
                        "|" + Singleton(Of LRS).Instance("strSESheetMetal", "#<strSESheetMetal>") +
                        "|" + Singleton(Of LRS).Instance("strSEWeldment", "#<strSEWeldment>") +
                        "|" + Singleton(Of LRS).Instance("strSEDraft", "#<strSEDraft>") +
                        "|" + Singleton(Of LRS).Instance("strSEAssembly", "#<strSEAssembly>")

            ' Exit Sub inside the Try also skips the RefreshList below; a cancelled dialog changes
            ' nothing.
            If bd.ShowDialog(BRIDAVEX.Base.FileServer.BROWSE_STYLE.SINGLE_SELURCE, Me.FindForm) <> Windows.Forms.DialogResult.OK Then Exit Sub
            For Each d As String In bd.FileNames
                Add(d)
            Next
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try
        RefreshList()
    End Sub
    Private Sub btnPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPath.Click
        Try
            Dim bd As New FileServer.BrowseDialog
            bd.Title = lblFiles.Text

            ' In this style the dialog picks a folder, and its FileName is the root passed to
            ' RecurseTree.
            If bd.ShowDialog(BRIDAVEX.Base.FileServer.BROWSE_STYLE.PATH_ONLY_SYS, Me.FindForm) <> Windows.Forms.DialogResult.OK Then Exit Sub
            Dim fileTypes As New Collection
            ' Only files of these five types are gathered from the tree; the extensions are given
            ' without a dot.
            fileTypes.Add("PAR", Nothing, Nothing, Nothing)
            fileTypes.Add("PSM", Nothing, Nothing, Nothing)
            fileTypes.Add("PWD", Nothing, Nothing, Nothing)
            fileTypes.Add("ASM", Nothing, Nothing, Nothing)
            fileTypes.Add("DFT", Nothing, Nothing, Nothing)
            Dim foundFiles As New Collection
            FileServer.RecurseTree(bd.FileName, True, True,
                                   foundFiles, fileTypes)
            For Each file As String In foundFiles
                Add(file)
            Next
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try
        RefreshList()
    End Sub
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Try
            ' Removes from colFiles, not from the list box, so SelectedItems is not changed while
            ' it is enumerated; Remove drops only the first matching entry.
            For Each file As String In lbxFiles.SelectedItems
                colFiles.Remove(file)
            Next
            RefreshList()
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try
    End Sub
    Private Sub btnRemoveAll_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveAll.Click
        Try
            colFiles.Clear()
            RefreshList()
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try

    End Sub
#End Region

    Private Sub lbxFiles_SelectedValueChanged(sender As Object, e As EventArgs) Handles lbxFiles.SelectedValueChanged
        ' Keeps the Remove button in step with the selection between refreshes.
        btnRemove.Enabled = lbxFiles.SelectedIndices.Count > 0
    End Sub
End Class
