Imports CADTeam.Common
Imports C1.Win.C1FlexGrid

''' <summary>
''' Page of the part-names step of the extension: the common pattern of the new part names, whether the file
''' names are made from them, and per source part its name and the pattern of its new names (editable). The
''' step reads txtCommon and chkGenFilenames and builds the variants from ext.PartNames.
''' </summary>
Public Class ExtPartNames
    Implements I_SingleLangConsumer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Singleton(Of LRS).Instance.Load(lrExtPartNames)
    End Sub

    Protected WithEvents er As SingleLangEditReport
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report
        Get
            Return er
        End Get
        Set(ByVal Value As SingleLangEditReport)
            er = Value
            RebindReport()
        End Set
    End Property

    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
        If er.ext Is Nothing OrElse er.ext.Header.Rows.Count = 0 Then Return
        txtCommon.Text = er.ext.Header.FirstOrDefault.strCommonPattern
        chkGenFilenames.Checked = CBool(er.ext.Header.FirstOrDefault()("bGenFileNames"))
        fxgNames.DataSource = er.ext.PartNames
        For Each col As Column In fxgNames.Cols
            col.Caption = Singleton(Of LRS).Instance(col.Name, "#" & col.Name)
            col.AllowEditing = col.Name = "strNewPartNamePattern"
        Next
        fxgNames.AutoSizeCols()
    End Sub

    Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        Return True
    End Function

    ''' <summary>A changed common pattern gives each source part its pattern again.</summary>
    Private Sub txtCommon_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtCommon.Validated
        If er.ext.Header.FirstOrDefault.strCommonPattern = txtCommon.Text Then Return
        er.ext.Header.FirstOrDefault.strCommonPattern = txtCommon.Text
        er.GenerateExtPatterns(txtCommon.Text)
    End Sub

    Private Sub chkGenFilenames_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkGenFilenames.CheckedChanged
        If er IsNot Nothing AndAlso er.ext IsNot Nothing Then er.ext.Header.FirstOrDefault()("bGenFileNames") = chkGenFilenames.Checked
    End Sub

End Class
