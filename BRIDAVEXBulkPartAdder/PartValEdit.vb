' Edits a report's part values in a grid and keeps the report in step with those edits. Rebinding,
' edits in the grid and ticking the sync box all call SyncProps (only while that box is checked),
' and rebinding and edits also call SyncPartName. A context-menu entry removes the selected part
' row, but only when at least two parts remain. The Material column gets a dropdown filled from
' the CAD server's material list.
Imports CADTeam.Common
Imports BRIDAVEX.Base.CAD
Imports BRIDAVEX.Base.Controls.Form
Imports BRIDAVEX.Base.Controls.Report
Imports BRIDAVEX.Base.DocEngine

Public Class PartValEdit
    Implements I_SingleLangConsumer


    Sub New()
        InitializeComponent()
        Singleton(Of LRS).Instance.Load(Me.lrPartValEdit)
        Me.mnuRemovePartRow.Text = Singleton(Of LRS).Instance("bpaRemovePartRow", "#<bpaRemovePartRow>")

        Me.mnuRemovePartRow.ToolTipText = Singleton(Of LRS).Instance("bpaRemovePartRowToolTip", "#<bpaRemovePartRowToolTip>")
        Me.btnShowHelp.ToolTipText = Singleton(Of LRS).Instance("bpaShowInfo", "#<bpaShowInfo>")

    End Sub

    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
        ' The report is synced before the grid rebinds, so the grid shows the synced values.
        If Me.chkSyncProps.Checked Then Report.SyncProps()
        Report.SyncPartName()
        Me.fxgPartVal.RebindReport()

        'prevajanje Materialov
        For Each grCol As C1.Win.C1FlexGrid.Column In Me.fxgPartVal.Cols
            ' The column is found by its translated caption, so a column whose caption differs
            ' from this text gets no dropdown.
            If grCol.Caption = Singleton(Of LRS).Instance("strMaterial", "Material") Then
                ' The leading separator puts an empty entry first in the list.
                grCol.ComboList = "|" + String.Join("|", CadServer.CADMan.GetMaterialList(True))
            End If
        Next
        Me.btnShowHelp.Enabled = Report.DataSource.FeatureType <> MultiInfo.FEATURE_TYPE.COMMON
    End Sub

    Public Property Report As SingleLangEditReport Implements I_SingleLangConsumer.Report
        Get
            Return Me.fxgPartVal.Report
        End Get
        Set(value As SingleLangEditReport)
            Me.fxgPartVal.Report = value
        End Set
    End Property


    Public Function UpdateReport(onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        ' The onPrev argument is not used, and False is always passed on.
        Return Me.fxgPartVal.UpdateReport(False)
    End Function


    Private Sub chkAllProps_CheckedChanged(sender As Object, e As EventArgs) Handles chkAllProps.CheckedChanged
        Me.fxgPartVal.ShowAllProps = Me.chkAllProps.Checked
    End Sub

    Private Sub mnuRemovePartRow_Click(sender As System.Object, e As System.EventArgs) Handles mnuRemovePartRow.Click
        Try
            ' A negative SelectedVar means no part row is selected.
            If Me.fxgPartVal.SelectedVar < 0 Then Exit Sub
            Report.RemovePart(Me.fxgPartVal.SelectedVar)
            Me.fxgPartVal.SetGrid()
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try
    End Sub

    Private Sub fxgPartVal_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fxgPartVal.AfterEdit
        Try
            ' Any exception is swallowed, so a failed sync does not interrupt editing.
            If Me.chkSyncProps.Checked Then Report.SyncProps()
            Report.SyncPartName()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub fxgPartVal_SelChange(sender As System.Object, e As System.EventArgs) Handles fxgPartVal.SelChange
        Try
            ' As on a mouse-down, the last part row cannot be removed.
            Me.mnuRemovePartRow.Enabled = Me.fxgPartVal.SelectedVar >= 0 AndAlso Report.DataSource.VarCount >= 2
        Catch ex As Exception
            Me.mnuRemovePartRow.Enabled = False
        End Try

    End Sub


    Private Sub fxgPartVal_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles fxgPartVal.MouseDown
        ' A right click is passed on as a left click, so the click position is handled as a left
        ' click before the menu opens.
        Me.mnuRemovePartRow.Enabled = Report.DataSource.VarCount >= 2
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Me.fxgPartVal.ClickLeft(e)
        End If
    End Sub

    Private Sub chkSyncProps_CheckedChanged(sender As Object, e As EventArgs) Handles chkSyncProps.CheckedChanged
        Try
            ' Report can still be unset when the box changes before any report is assigned.
            If Me.Report Is Nothing Then Exit Sub
            If Me.chkSyncProps.Checked Then Me.Report.SyncProps()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnShowHelp_Click(sender As Object, e As EventArgs) Handles btnShowHelp.Click
        ' The cast throws unless the parent form is a MainForm.
        CType(Me.ParentForm, MainForm).ShowInfo(False)
    End Sub
End Class
