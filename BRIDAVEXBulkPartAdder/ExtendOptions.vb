' Lets a user pick a category in a tree and parts in a list, then passes that pick to an edit
' report. The constructor creates the category report, document report and document array, which
' RebindReport chains into the tree and the list. Picking a category rebuilds the list's filters;
' UpdateReport checks the pick and calls LoadExt.
Imports System.ComponentModel
Imports CADTeam.Common
Imports CADTeam.Common.LRS
Imports BRIDAVEX.Document
Imports BRIDAVEX.Base
Imports BRIDAVEX.Controls
Partial Public Class ExtendOptions
    Inherits System.Windows.Forms.UserControl
    Implements I_SingleLangConsumer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' RebindReport reads catRep, docRep and stdDocs, so they must exist before Report is
        ' assigned.
        Singleton(Of LRS).Instance.Load(lrExtendOptions)
        catRep = New TableReportCat
        docRep = New TableReport
        stdDocs = New MultiDocArray
    End Sub

    Protected WithEvents er As SingleLangEditReport

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report
        Get
            Return er
        End Get
        Set(ByVal Value As SingleLangEditReport)
            er = Value
            Call RebindReport()
        End Set
    End Property

    Protected catRep As TableReportCat

    Protected docRep As TableReport
    Protected stdDocs As MultiDocArray

    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport

        ' Each source is set only while it is still Nothing, so repeated calls keep the first
        ' bindings: cats feeds the tree through catRep, and stdDocs feeds the part list through
        ' docRep.
        If catRep.DataSource Is Nothing Then catRep.DataSource = SingleLangEditReport.cats
        If ctrCatTree.DataSource Is Nothing Then ctrCatTree.DataSource = catRep
        If docRep.DataSource Is Nothing Then docRep.DataSource = stdDocs
        If ctrPartList.DataSource Is Nothing Then ctrPartList.DataSource = docRep
    End Sub

    Public Overloads Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        ' With onPrev true the step succeeds with no checks.
        If onPrev Then Return True
        ' A missing node, or one whose ID is zero or below, shows a warning and returns False.
        If ctrCatTree.SelectedNode Is Nothing OrElse ctrCatTree.SelectedNode.ID <= 0 Then
            MsgBox(Singleton(Of LRS).Instance("bpaSelectCategory", "#<bpaSelectCategory>"), MsgBoxStyle.Exclamation, LogMan.strApp)
            Return False
        End If
        Report.LoadExt(ctrCatTree.SelectedNode, ctrPartList.SelectedIDs, Nothing)
        Return True
    End Function

    Private Sub ctrCatTree_EndCategorySelected(ByVal cnode As CatNode) Handles ctrCatTree.EndCategorySelected
        If Not FindForm() Is Nothing Then FindForm.Cursor = Cursors.WaitCursor
        docRep.Pfilter.Clear()
        docRep.Pfilter.AddFrom(DBCache.CatProp.FindByID_CAT(cnode.ID))
        docRep.onRepFilterChanged()
        GC.Collect()
        stdDocs.Filter.Clear()

        ' In SingleBranch mode each ID from SuperList gets its own clause term; otherwise only the
        ' selected ID does.
        If CatViewer.VersionBranchesMode = CatViewer.VersionBranchesModeEnum.SingleBranch Then
            Dim cat As BRIDAVEX.Document.SuperCategory = New BRIDAVEX.Document.SuperCategory(cnode.ID)
            For Each i As Integer In cat.SuperList()
                Dim f As New DocDNFTerm
                f.AddDocClause(DOCATTRIB.ID_CAT, Base.Comparation.EQ, i)
                stdDocs.Filter.DocFilter.Add(f)
            Next
        Else
            Dim f As New DocDNFTerm
            f.AddDocClause(DOCATTRIB.ID_CAT, Base.Comparation.EQ, cnode.ID)
            stdDocs.Filter.DocFilter.Add(f)
        End If

        ' The content is refreshed once, after all terms are added.
        stdDocs.Filter.UpdateFilterContent()
        If Not FindForm() Is Nothing Then FindForm.Cursor = Cursors.Default
    End Sub
End Class
