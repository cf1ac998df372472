Imports CADTeam.Common
Imports CADTeam.Common.Streams

''' <summary>
''' Page of the feature step: the feature of the new parts. A fastener system gets the basic characteristics of
''' its class (MultiInfo.LoadBC), piping parts the attributes of their coordinate systems (MultiInfo.LoadPiping);
''' their values are entered with the part values and written as the part's feature stream.
''' </summary>
Public Class FeatureSelect
    Implements I_SingleLangConsumer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Singleton(Of LRS).Instance.Load(lrFeatureSelect)
        cboBCClass.Items.AddRange(New Object() {BCStream.BC_CLASS.BC_BOLT, BCStream.BC_CLASS.BC_NUT, BCStream.BC_CLASS.BC_WASHER})
        cboBCClass.SelectedIndex = 0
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
        Dim mi As MultiInfo = er.DataSource
        Select Case mi.FeatureType
            Case MultiInfo.FEATURE_TYPE.FASTENER_SYSTEM
                rdbFastener.Checked = True
                cboBCClass.SelectedItem = mi.BCClass
            Case MultiInfo.FEATURE_TYPE.PIPING
                rdbPiping.Checked = True
                nudCSPairs.Value = mi.PipingCSPairs
            Case MultiInfo.FEATURE_TYPE.FRAME_PROFILE
                rdbFrame.Checked = True
            Case Else
                rdbCommon.Checked = True
        End Select
    End Sub

    ''' <summary>
    ''' The feature properties are loaded again only when the feature, its class or the number of coordinate
    ''' system pairs changes, so the values entered for them are kept otherwise.
    ''' </summary>
    Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        Dim mi As MultiInfo = er.DataSource
        Dim ft As MultiInfo.FEATURE_TYPE = MultiInfo.FEATURE_TYPE.COMMON
        If rdbFastener.Checked Then ft = MultiInfo.FEATURE_TYPE.FASTENER_SYSTEM
        If rdbPiping.Checked Then ft = MultiInfo.FEATURE_TYPE.PIPING
        If rdbFrame.Checked Then ft = MultiInfo.FEATURE_TYPE.FRAME_PROFILE
        Dim bct As BCStream.BC_CLASS = CType(cboBCClass.SelectedItem, BCStream.BC_CLASS)
        If ft = MultiInfo.FEATURE_TYPE.FASTENER_SYSTEM Then
            If mi.FeatureType <> ft OrElse mi.BCClass <> bct Then mi.LoadBC(bct)
        ElseIf mi.FeatureType = MultiInfo.FEATURE_TYPE.FASTENER_SYSTEM Then
            mi.ClearProps(PROP_CLASS.PCLS_BASICCHARS)
        End If
        If ft = MultiInfo.FEATURE_TYPE.PIPING Then
            If mi.FeatureType <> ft OrElse mi.PipingCSPairs <> nudCSPairs.Value Then mi.LoadPiping(CInt(nudCSPairs.Value))
        ElseIf mi.FeatureType = MultiInfo.FEATURE_TYPE.PIPING Then
            mi.ClearProps(PROP_CLASS.PCLS_COORDSYS_DEF)
        End If
        mi.FeatureType = ft
        Return True
    End Function

    Private Sub rdbFeature_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbFastener.CheckedChanged, rdbPiping.CheckedChanged
        cboBCClass.Enabled = rdbFastener.Checked
        nudCSPairs.Enabled = rdbPiping.Checked
    End Sub

End Class
