' User control whose four radio buttons show and edit the input mapping of a shared
' SingleLangEditReport. Assigning Report copies the report's Mapping onto the buttons, and
' UpdateReport writes the checked button back into Mapping.
Imports SE.CORE.Document
Imports CADTeam.Common
Public Class InputMethod
    Inherits System.Windows.Forms.UserControl
    Implements I_SingleLangConsumer
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Singleton(Of LRS).Instance.Load(lrInputMethod)
    End Sub

#Region " Data Binding "
    ''' <summary>
    ''' Report backing the radio buttons; Nothing until Report is assigned.
    ''' </summary>
    Protected WithEvents er As SingleLangEditReport

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Overridable Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report
        Get
            Return er
        End Get
        Set(ByVal Value As SingleLangEditReport)
            er = Value
            ' Value must not be Nothing, because RebindReport reads its Mapping straight away.
            RebindReport()
        End Set
    End Property

    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
        ' For any other Mapping value no button is changed, so the previous selection stays.
        Select Case er.Mapping
            Case InputMappingType.FamilyOfParts : rdbFamily.Checked = True
            Case InputMappingType.WorkSheet : rdbSheet.Checked = True
            Case InputMappingType.None : rdbManual.Checked = True
            Case InputMappingType.ExtendExisting : rdbExisting.Checked = True
        End Select
    End Sub

    Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        ' If no button is checked, Mapping keeps its old value.
        If rdbFamily.Checked Then
            er.Mapping = InputMappingType.FamilyOfParts
        ElseIf rdbSheet.Checked Then
            er.Mapping = InputMappingType.WorkSheet
        ElseIf rdbManual.Checked Then
            er.Mapping = InputMappingType.None
        ElseIf rdbExisting.Checked Then
            er.Mapping = InputMappingType.ExtendExisting
        End If

        ' Always True, whatever onPrev is.
        Return True
    End Function
#End Region

End Class
