' A form for viewing and editing document properties in a grid that is bound to a TableReport. As
' each column is set up, columns whose names start with DOC_ (in any case) become read-only, the
' material column gets a drop-down list of materials, and the material and density column
' positions are saved. Those saved positions let a material edit refill the density cell in the
' same row. Window settings are restored on load and saved on closing.
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.Cad
Imports CADTeam.Common

Imports BRIDAVEX.Utilities

Public Class DocumentPropertyEditor

	' Для возможности просмотра и редактирования всех свойств документов.
    ' Вызывается из контекстного меню с вкладки документы.

#Region " Data "
	''' <summary>
	''' Both indices stay -1 until dlvList_SetGridCol finds a matching caption, and density is only
	''' refilled once both are known.
	''' </summary>
	Dim colMaterial As Integer = -1
	Dim colDensity As integer = -1
	Dim pHelp As BRIDAVEX.Utilities.Help
#End Region

	<DefaultValue(GetType(BRIDAVEX.Document.TableReport), Nothing)> _
	Public Property DataSource() As BRIDAVEX.Document.TableReport
		Get
			Return dlvList.DataSource
		End Get
		Set(ByVal Value As BRIDAVEX.Document.TableReport)
			dlvList.DataSource = Value
		End Set
	End Property

	Public Sub SortDocsByList(ByVal lIDs As IList(Of Integer))
		dlvList.SortByList(lIDs)
	End Sub

#Region " Constructor "
	' Конструктор.
    Public Sub New()
        MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call.
		dlvList.MarkedCells = ercControls.FoundCells

		btnHelp.Text = Singleton(Of LRS).Instance("btnHelp", "#<btnHelp>")
	End Sub
#End Region

#Region " Form Events "

#Region " OnLoad "

	Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
		MyBase.OnLoad(e)
		FormSet.GetSet(Me)
	End Sub

#End Region

#Region " OnClosing "

	Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
		FormSet.SaveSet(Me)
		MyBase.OnClosing(e)
	End Sub

#End Region

#Region "Undo_Click"
	Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
		dlvList.UndoAllChanges()
    End Sub
#End Region

#Region "dlvList_SetGridCol"
    Private Sub dlvList_SetGridCol(ByVal sender As Object, ByVal e As RowColEventArgs) Handles dlvList.SetGridCol
		Dim col As Column = dlvList.Cols(e.Col)
		col.AllowEditing = Not col.Name.ToUpper.StartsWith("DOC_")

        If col.Caption = Singleton(Of LRS).Instance("strMaterial", "Material") Then
			' The list is built from the CAD manager's materials each time the material column is
			' set up.
			col.ComboList = "|" & string.Join("|", CadServer.CADMan.GetMaterialList(True))
            colMaterial = col.Index
		ElseIf col.Caption = Singleton(Of LRS).Instance("strMaterialDensity", "Density") Then
			colDensity = col.Index
		End If
	End Sub
#End Region

#Region "dlvList_AfterEdit"
	Private Sub dlvList_AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles dlvList.AfterEdit
        If e.Col = colMaterial AndAlso colDensity >= 0 Then
			Try
			    Dim sMat As String = CStr(dlvList.Rows(e.Row)(e.Col))
                ' The unit passed depends on whether the row's current density text ends with
                ' "kg/m^3".
                Dim sDen As String = CadServer.CADMan.GetMaterialValue(sMat, 23, CStr(dlvList.Rows(e.Row)(colDensity)).EndsWith("kg/m^3"))
				' If the lookup returns Nothing or throws, the density cell keeps its old value.
				if sDen IsNot Nothing then
				 	dlvList.Rows(e.Row)(colDensity) = sDen
				End If
			Catch Exp As Exception
			End Try
		End If
	End Sub
#End Region

#End Region

#Region "Help"
	Private Sub ShowHelp()
		Try
			' The help object is created on the first request and reused after that, for both the
			' button and F1.
			If pHelp Is Nothing Then
				pHelp = New BRIDAVEX.Utilities.Help
			End If
			pHelp.ShowHelp(Me, "DBA_Editing_File_Properties.htm")
		Catch e As Exception
		End Try
	End Sub

	Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		ShowHelp()
	End Sub

	Private Sub DocumentPropertyEditor_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
		ShowHelp()
	End Sub
#End Region


End Class
