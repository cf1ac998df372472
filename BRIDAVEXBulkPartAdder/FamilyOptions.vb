Option Strict Off
Option Explicit On 

Imports BRIDAVEX.LangTools
Imports System.Windows.Forms
Imports BRIDAVEX.EditReport
Imports BRIDAVEX.Base.LogMan
Imports BRIDAVEX.Base.Cad.CADClient
Imports BRIDAVEX.Base.Cad.CadServer
Imports BRIDAVEX.Base.Controls.ToolTip
Imports BRIDAVEX.Base.FileServer
Imports AlleVia.Base.PartInfo
Imports AlleVia.Common
Imports BRIDAVEX
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.Con

Public Class FamilyOptions
    Inherits System.Windows.Forms.UserControl
    Implements I_SingleLangConsumer

    Protected WithEvents er As SingleLangEditReport

    ''' <summary>
    ''' Report associato (ammette riassegnazione, si può sostituire il report con uno equivalente)
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> <System.ComponentModel.Browsable(False)> Public Overridable Property Report As SingleLangEditReport Implements I_SingleLangConsumer.Report
        Get
            Return er
        End Get
        Set(ByVal Value As SingleLangEditReport)
            er = Value
            Me.RebindReport()
        End Set
    End Property

    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
    End Sub

    Public Enum FAM_STATUS
        UNCHECKED = -2
        NO_CHECKED = -1
        NOT_UPTODATE = 0
        OK = 1
    End Enum

    Private fi As FamilyInfo

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Singleton(Of AlleVia.Common.LRS).Instance.Load(lrFamilyOptions)

    End Sub

    ''' <summary>
    ''' Grid row 0 is the header, so member m sits in grid row m + 1 and its checkbox in column 0. A
    ''' missing row or a value that won't convert counts as unchecked.
    ''' </summary>
    Private Function IsChecked(ByVal m As Integer) As Boolean
        Try
            Return CBool(fxgMembers.Rows(m + 1).Item(0))
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        ' Cleared before the early returns, so an empty master path or no family data leaves the
        ' report with no variables.
        Report.DataSource.ClearVars()

        If txtMaster.Text.Length = 0 Then
            Return True
        End If

        If fi Is Nothing Then
            Return True
        End If

        Dim MasterFile As String = txtMaster.Text
        Dim nChecked As Integer
        Dim checkedPaths() As String

        Report.ParentFOP = MasterFile

        ' Sized for every member and filled only up to nChecked, so checked paths stay
        ' packed at the front in member order.
        ReDim checkedPaths(fi.Members.Length - 1)
        nChecked = 0
        For m As Integer = 0 To fi.Members.Length - 1
            If (IsChecked(m)) Then
                checkedPaths(nChecked) = fi.Members(m).Path
                nChecked += 1
            End If
        Next

        Dim paths() As String
        ' With nothing checked this is ReDim paths(-1), an empty array, and LoadVars gets no paths.
        ReDim paths(nChecked - 1)
        Array.Copy(checkedPaths, paths, nChecked)
        Report.DataSource.LoadVars(paths)
        Report.DataSource.InputMap.Clear()

        ' Goes backwards so removing a column does not shift the ones still to visit. Only the
        ' idVar column survives.
        For i As Integer = Report.DataSource.InputMap.Columns.Count - 1 To 0 Step -1
            If Report.DataSource.InputMap.Columns(i).ColumnName <> Report.DataSource.InputMap.idVarColumn.ColumnName Then
                Report.DataSource.InputMap.Columns.Remove(Report.DataSource.InputMap.Columns(i))
            End If
        Next i

        ' Columns come from the first member's variables only. Every checked member's keys must
        ' exist here, or the Item assignment below has no column to write to.
        For Each k As String In fi.Members(0).Variables.Keys
            If Not Report.DataSource.InputMap.Columns.Contains(k) Then
                Report.DataSource.InputMap.Columns.Add(k, GetType(String))
            End If
        Next

        nChecked = 0
        For m As Integer = 0 To fi.Members.Length - 1
            If (IsChecked(m)) Then
                Dim mapRow As MultiInfoSet.InputMapRow = Report.DataSource.InputMap.NewInputMapRow
                ' idVar counts checked members in the same order as the paths passed to LoadVars,
                ' so row n matches path n.
                mapRow.idVar = nChecked
                For Each k As String In fi.Members(m).Variables.Keys
                    mapRow.Item(k) = fi.Members(m).Variables(k)
                Next
                Report.DataSource.InputMap.Rows.Add(mapRow)
                nChecked += 1
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Controlla lo stato (stato di aggiornamento) di tutti gli elementi attualmente selezionati nella lista (do_family_options) delle cartelle da aggiungere
    ''' </summary>
    ''' <returns>
    ''' ok:       tutte le cartelle selezionate hanno tutte le varibili di progetto sincronizzate con 
    '''           quelle della famiglia di Pezzi Master (i.e. le cartelle possono comparire nel rapporto)
    ''' notok:    qualche variabile di progetto delle cartelle selezionate non è allineate a quelle 
    '''           della famiglia di Pezzi Master
    ''' nochecked: nessuna cartella selezionata
    ''' </returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CheckStatus() As FAM_STATUS
        Get
            ' Determina lo stato di aggiornamento delle variabili di progetto della Fop
            ' in funzione dello stato di aggiornamento dei componenti. 
            ' Se uno dei componenti ha e sommario non aggiornato allora
            ' lo stato della Fop è non aggiornato.
            If fi Is Nothing Then Return FAM_STATUS.UNCHECKED
            Dim atLeastOneChecked As Boolean = False
            For m As Integer = 0 To fi.Members.Length - 1
                If Me.IsChecked(m) Then
                    atLeastOneChecked = True
                    ' The first checked member that is not OK decides the result, and the rest are
                    ' not looked at.
                    If (fi.Members(m).Status <> FamilyInfo.FamilyMemberStatusConstants.OK) Then
                        ' Il componente non è OK, quindi anche la cartella è da aggiornare
                        Return FAM_STATUS.NOT_UPTODATE
                    End If
                End If
            Next
            If atLeastOneChecked Then
                Return FAM_STATUS.OK
            Else
                Return FAM_STATUS.NO_CHECKED
            End If
        End Get
    End Property

    ''' <summary>
    ''' Ricaricamento dati e variabili di progetto di tutti i componenti della master family of parts
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub btnMaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMaster.Click

        Dim br As New BrowseDialog
        br.Title = lblMaster.Text
        br.CheckFileExists = True
        br.FileName = txtMaster.Text
        br.Filter = Singleton(Of AlleVia.Common.LRS).Instance("strSEPart", "#<strSEPart>|*.par") & "|" & Singleton(Of AlleVia.Common.LRS).Instance("strSESheetMetal", "#<strSESheetMetal>|*.psm")
        If br.ShowDialog(BROWSE_STYLE.OPEN, Me.FindForm()) = DialogResult.OK Then
            txtMaster.Text = br.FileName
            ReadFamilyInfo()
        End If

    End Sub

    ''' <summary>
    ''' Aggiornamento dati famiglia e lista componenti
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub ReadFamilyInfo()

        ' Form stays disabled while the CAD reads the file. The Catch handles every error, so the
        ' lines after the Try always enable it again.
        Me.FindForm.Enabled = False
        Me.FindForm.Cursor = Cursors.WaitCursor

        Try

            Dim iopen As Boolean = False
            ' Connect only when no CAD instance is running, and Quit below only the instance
            ' opened here.
            If Not CADMan.CAD_Get_Object() Then
                CADMan.Connect(False)
                iopen = True
            End If
            ' Alerts are off only around the open, read and close steps.
            CADMan.DisplayAlerts = False

            ' A master that cannot be read keeps no family data of the master before it.
            fi = Nothing
            Try
                CADMan.g_DocOpen(txtMaster.Text, False)
                fi = CADMan.DocFamilyInfo(txtMaster.Text)
                CADMan.DocumentClose(txtMaster.Text, False)
            Finally
                ' Also when the file cannot be opened or read.
                CADMan.DisplayAlerts = True

                If iopen Then
                    CADMan.Quit()
                End If
            End Try

            ' Check states are keyed by column 1, so members that are still there keep their ticks
            ' after a reload.
            Dim checkMemory As New Hashtable
            If Not fxgMembers.DataSource Is Nothing Then
                Dim oldTable As DataTable = fxgMembers.DataSource
                For Each dr As DataRow In oldTable.Rows
                    checkMemory.Add(CStr(dr.Item(1)), CBool(dr.Item(0)))
                Next
            End If

            fxgMembers.DataSource = fi.ToDataTable
            ' Only the checkbox column 0 stays editable.
            For i As Integer = 1 To fxgMembers.Cols.Count - 1
                fxgMembers.Cols(i).AllowEditing = False
            Next
            If Not fxgMembers.DataSource Is Nothing Then
                Dim newTable As DataTable = fxgMembers.DataSource
                For Each dr As DataRow In newTable.Rows
                    If checkMemory.Contains(CStr(dr.Item(1))) Then
                        dr.Item(0) = CBool(checkMemory.Item(CStr(dr.Item(1))))
                    End If
                Next
            End If

            ' A file with no members is logged and dropped. Clearing fi and the path makes
            ' UpdateReport return early.
            If fi.Members.Length = 0 Then
                BulkPartApp.bpa.Log(Singleton(Of AlleVia.Common.LRS).Instance("bpaInvalidFOP", "#<bpaInvalidFOP>"), MsgBoxStyle.Exclamation, LOG_MODE.ALL)
                fi = Nothing
                txtMaster.Text = ""
            End If

            Me.FindForm.Activate()
        Catch ex As Exception
            BulkPartApp.bpa.Log(ex)
        End Try

        Me.FindForm.Cursor = Cursors.Default
        Me.FindForm.Enabled = True


    End Sub

    Private Sub FamilyOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.btnMaster.Height = Me.txtMaster.Height
    End Sub


End Class
