' A user control that turns a chosen row range on the active sheet of an Excel workbook into
' report input. LoadExcel must run first: it starts Excel if needed and stores the active sheet,
' and until a sheet is stored UpdateReport returns True without doing anything. UpdateReport
' rebuilds the report's variables and input map so there is one map row per sheet row, then adds
' one string column per non-empty sheet column. The two row-range spinners and the property-name
' checkbox all go through one handler that keeps the range valid.
Imports System.ComponentModel
Imports CADTeam.Common
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.ExcelMan

Public Class ExcelOptions
    Inherits System.Windows.Forms.UserControl
    Implements I_SingleLangConsumer

    Private xm As ExcelMan
    Private sht As ExcelMan.Sheet
    ''' <summary>
    ''' Stops OnRowIntervalChanged from running again while it is running, since it sets nudFirst
    ''' and nudLast, whose ValueChanged events call it again.
    ''' </summary>
    Private bChanging As Boolean = False

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Singleton(Of LRS).Instance.Load(lrExcelOptions)

    End Sub


#End Region

    Protected WithEvents er As SingleLangEditReport
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> _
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
    End Sub

    Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport

        If sht Is Nothing Then Return True


        Dim first As Integer = Convert.ToInt32(nudFirst.Value)
        Dim last As Integer = Convert.ToInt32(nudLast.Value)
        ' The range is inclusive, so first 2 and last 5 give 4 parts, and map rows are then looked
        ' up by ids 0 to 3.
        Dim nparts As Integer = last - first + 1

        Dim vars(nparts - 1) As String

        Dim i As Integer
        Dim j As Integer

        For i = 0 To nparts - 1
            vars(i) = ""
        Next

        Report.DataSource.LoadVars(vars)
        Report.DataSource.InputMap.Clear()
        ' Goes backwards so a removal does not shift columns not yet visited; every column except
        ' the id column is dropped, clearing columns left from an earlier sheet.
        For i = Report.DataSource.InputMap.Columns.Count - 1 To 0 Step -1
            If Report.DataSource.InputMap.Columns(i).ColumnName <> Report.DataSource.InputMap.idVarColumn.ColumnName Then
                Report.DataSource.InputMap.Columns.Remove(Report.DataSource.InputMap.Columns(i))
            End If
        Next
        For i = 0 To nparts - 1
            Report.DataSource.InputMap.AddInputMapRow(Report.DataSource.VarDef.FindByidVar(i))

        Next

        Dim col As Integer = 1

        Dim loadValue As Boolean
        Dim colValues(nparts - 1) As String

        Dim prop_col As String
        ' Columns 1 to 49 are always read. After that, reading goes on only while the current
        ' column has a value in some part row, so it stops at the first empty column past 49.
        While (col < 50) Or loadValue
            loadValue = False
            For j = first To last
                colValues(j - first) = Trim(sht.Cell(j, col))
                If Len(colValues(j - first)) > 0 Then
                    loadValue = True
                End If
            Next

            If loadValue Then
                prop_col = ""
                ' The header is read from the row just above the range; first > 1 makes sure that
                ' row exists.
                If chkPropNames.Checked And first > 1 Then
                    prop_col = sht.Cell(first - 1, col)
                End If
                ' With no header text, the column is named by what Sheet.GetColumnName returns for
                ' its index.
                If prop_col.Length = 0 Then
                    prop_col = Sheet.GetColumnName(col)
                End If

                ' Sheet columns with the same header share one map column, so the later column's
                ' values overwrite the earlier ones.
                If Not Report.DataSource.InputMap.Columns.Contains(prop_col) Then
                    Report.DataSource.InputMap.Columns.Add(prop_col, GetType(String))
                End If

                For i = 0 To nparts - 1
                    ' Index i in colValues holds the value from sheet row first + i.
                    Report.DataSource.InputMap.FindByidVar(i)(prop_col) = colValues(i)
                Next

            End If
            col = col + 1
        End While


        Return True
    End Function

    Public Function LoadExcel() As Boolean

        ' Excel is started once and reused. If the constructor throws, xm stays Nothing, so the
        ' next call tries again.
        If xm Is Nothing Then
            Try
                xm = New ExcelMan(False, False)
                xm.Visible = True
            Catch ex As Exception
                Return False
            End Try
        End If

        If (xm.ActiveBook Is Nothing) Then Return False
        txtFile.Text = xm.ActiveBook.Path
        If xm.ActiveBook.ActiveSheet Is Nothing Then Return False
        ' Only the sheet that is active now is stored for UpdateReport; if another sheet is
        ' wanted, it must be activated and LoadExcel called again.
        sht = xm.ActiveBook.ActiveSheet
        txtSheet.Text = sht.Name

        Return True
    End Function

    Private Sub OnRowIntervalChanged()
        If bChanging Then Return
        bChanging = True

        'Hopp fra første til andre rad hvis vi har egenskapsnavn i rad 1
        If chkPropNames.Checked AndAlso nudFirst.Value = 1 Then nudFirst.Value = 2
        ' Keeps last at or above first, so UpdateReport always has at least one part.
        If nudLast.Value < nudFirst.Value Then nudLast.Value = nudFirst.Value
        bChanging = False
    End Sub

    Private Sub nudFirst_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudFirst.ValueChanged
        OnRowIntervalChanged()
    End Sub

    Private Sub nudLast_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudLast.ValueChanged
        OnRowIntervalChanged()
    End Sub

    Private Sub chkPropNames_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPropNames.CheckedChanged
        OnRowIntervalChanged()
    End Sub
End Class
