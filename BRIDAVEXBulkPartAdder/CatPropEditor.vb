' Provides a user control for editing the category, specification, norm and version header of a
' SingleLangEditReport, together with its property grid. Setting Report binds the grid and
' category tree, then OnHeaderChanged copies header values into the controls while bLoading makes
' the selection handlers ignore the tree events this raises. UpdateReport writes control values
' back into the header, and the add and delete property commands call it first so pending control
' edits reach the report. The version box is committed on leave or Enter: an alias is resolved, a
' number is parsed, or the user is offered a new alias, and then either an existing category
' version is loaded or the version is marked user-defined. lastCatBranch holds the current
' category branch and is shared by the selection handlers, UpdateReport and the version lookup.
Imports CADTeam.Common.Streams
Imports CADTeam.Common
Imports C1.Win.C1FlexGrid
Imports BRIDAVEX.Base
Imports BRIDAVEX.Document

Public Class CatPropEditor
	Inherits System.Windows.Forms.UserControl
	Implements I_SingleLangConsumer

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Loads this control's localized resources before any text lookups below.
		Singleton(Of LRS).Instance.Load(lrCatPropEditor)
		' Items are added in NORM_ID order starting at 0, so a list index equals its NORM_ID
		' value, which SelectedNorm relies on.
		For i As Integer = 0 To 19
			cmbNorm.Items.Add(Streams.StreamHeader.NormToString(CType(i, NORM_ID)))
		Next
		cmbNorm.SelectedIndex = 0

		catrep = New TableReportCat

		cmdNewCat.Text = Singleton(Of LRS).Instance("bpaNewCat", "#<bpaNewCat>")
		cmdDeleteCat.Text = Singleton(Of LRS).Instance("bpaDeleteCat", "#<bpaDeleteCat>")
		cmdRenameCat.Text = Singleton(Of LRS).Instance("bpaRenameCat", "#<bpaRenameCat>")
		cmdAddChar.Text = Singleton(Of LRS).Instance("bpaNewChar", "#<bpaNewChar>")
		cmdAddCustom.Text = Singleton(Of LRS).Instance("bpaNewCustom", "#<bpaNewCustom>")
		cmdDeleteProp.Text = Singleton(Of LRS).Instance("bpaDeleteProp", "#<bpaDeleteProp>")
	End Sub

#Region "Attributes"
	''' <summary>
	''' Feeds the category tree; its DataSource is assigned once, in RebindReport.
	''' </summary>
	Protected catrep As TableReportCat
#End Region

#Region "Attributes"
#Region "properties"
	''' <summary>
	''' Declared WithEvents so the HeaderChanged and MyCatVerChanged handlers follow whichever
	''' report is assigned.
	''' </summary>
	Protected WithEvents er As SingleLangEditReport

	<System.ComponentModel.Browsable(False)> _
	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
	Public Overridable Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report
		Get
			Return er
		End Get
		Set(ByVal Value As SingleLangEditReport)
			er = Value
			RebindReport()
		End Set
	End Property

	''' <summary>
	''' Casts the combo index straight to NORM_ID; this is valid only because the constructor fills
	''' the list in enum order.
	''' </summary>
	Protected Property SelectedNorm() As NORM_ID
		Get
			Return CType(cmbNorm.SelectedIndex, NORM_ID)
		End Get
		Set(ByVal newNorm As NORM_ID)
			cmbNorm.SelectedIndex = newNorm
		End Set
	End Property

#End Region

#Region "member"
	''' <summary>
	''' True while OnHeaderChanged pushes header values into the controls, so the category selection
	''' handlers return early.
	''' </summary>
	Protected bLoading As Boolean = False
#End Region
#End Region

#Region "methods"
	Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
		fxgProps.Report = er

		' Data sources are set only on the first bind; assigning another report keeps the existing
		' tree and only refreshes the header.
		If catrep.DataSource Is Nothing Then
			catrep.DataSource = SingleLangEditReport.cats
		End If
		If ctrCatEdit.DataSource Is Nothing Then
			ctrCatEdit.DataSource = catrep
		End If

		OnHeaderChanged()
	End Sub

	''' <summary>
	''' onPrev is not used and the result is always True; the grid is flushed first, then the header
	''' fields are set and committed with UpdateHeader.
	''' </summary>
	Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
		fxgProps.UpdateReport(False)
		' Takes the branch from lastCatBranch rather than from the tree, so after a failed
		' category load the previous branch is written.
		er.rowHeader.strCatBranch = lastCatBranch
		er.rowHeader.strCatSpec = txtSpecification.Text
		er.rowHeader.strNorm = CStr(cmbNorm.SelectedItem)
		er.UpdateHeader()

		Return True
	End Function
#End Region

#Region "Event Handlers"
	Private Sub ctrCatEdit_AllowAddChanged(ByVal allow As Boolean) Handles ctrCatEdit.AllowAddChanged
		cmdNewCat.Enabled = allow
	End Sub

	Private Sub ctrCatEdit_AllowDeleteChanged(ByVal allow As Boolean) Handles ctrCatEdit.AllowDeleteChanged
		cmdDeleteCat.Enabled = allow
	End Sub

	Private Sub ctrCatEdit_AllowEditChanged(ByVal allow As Boolean) Handles ctrCatEdit.AllowEditChanged
		cmdRenameCat.Enabled = allow
	End Sub

	Private lastCatBranch As String = ""

	''' <summary>
	''' Loads a standard category by its SuperID. On any exception the previous branch is restored
	''' and the error logged; EndUpdate has its own Try so it cannot throw out of the handler.
	''' </summary>
	Private Sub OnStdCategorySelected(ByVal cnode As CatNode) Handles ctrCatEdit.StdCategorySelected
		If bLoading Then Return
		' The branch of the properties shown, kept when the selected category fails to load.
		Dim prevCatBranch As String = lastCatBranch
		Try
			fxgProps.BeginUpdate()

			lastCatBranch = cnode.CatBranchNoVersion

			' Called after lastCatBranch is set and before the category is loaded.
			er.UpdateProps(False)

			er.LoadCat(cnode.SuperID)
		Catch ex As Exception
			lastCatBranch = prevCatBranch
			BulkPartApp.bpa.Log(ex)
		Finally
			Try
				fxgProps.EndUpdate()
			Catch ex As Exception
			End Try
		End Try
	End Sub

	''' <summary>
	''' A user category is not loaded; the report is only flagged as using its own category and
	''' version. Exceptions are swallowed without logging.
	''' </summary>
	Private Sub OnUserCategorySelected(ByVal cnode As CatNode) Handles ctrCatEdit.UserCategorySelected
		If bLoading Then Return
		Try
			fxgProps.BeginUpdate()
			lastCatBranch = cnode.CatBranchNoVersion

			er.MyCatVer = True
			er.MyCat = True

		Catch ex As Exception
		Finally
			Try
				fxgProps.EndUpdate()
			Catch ex As Exception
			End Try
		End Try
	End Sub

	Private Sub OnHeaderChanged() Handles er.HeaderChanged
		bLoading = True

		' Selecting the node raises the tree's selection events, which bLoading suppresses.
		ctrCatEdit.SelectNode(er.rowHeader.strCatBranch, True)
		lastCatBranch = er.rowHeader.strCatBranch

		txtSpecification.Text = er.rowHeader.strCatSpec

		txtVersion.Text = CatVerAlias.GetVersionNodeText(er.rowHeader.guidCat, er.rowHeader.partVersion, False)

		txtVersion.Items.Clear()
		Try
			' The table maps alias text to an integer version, as read back with CInt in
			' txtVersion_Leave.
			htCatVerAliases = CatVerAlias.GetCategoryAliases(er.rowHeader.guidCat)
			For Each alias_ As String In htCatVerAliases.Keys
				txtVersion.Items.Add(alias_)
			Next
		Catch ex As Exception
			' No aliases of another category are kept for txtVersion_Leave.
			htCatVerAliases = New Hashtable
		End Try

		cmbNorm.SelectedItem = er.rowHeader.strNorm

		bLoading = False
	End Sub

	''' <summary>
	''' Names the new characteristic by its offset from PCLS_SPECIFIC: an idNew of PCLS_SPECIFIC + 2
	''' is named with the suffix " 3".
	''' </summary>
	Private Sub cmdAddChar_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles cmdAddChar.Click
		If Not Report.CheckMyCatVer(Me) Then Return
		UpdateReport(False)
		Dim idNew As Integer = er.DataSource.AddChar.idProp
		Report.Props.FindBy_idProp(idNew).strName = _
			Singleton(Of LRS).Instance("strCharactrisistic", "#<strCharactrisistic>") & " " & CStr(idNew - PROP_CLASS.PCLS_SPECIFIC + 1)
		cmdDeleteProp.Enabled = False
	End Sub

	''' <summary>
	''' Works like cmdAddChar_Click, but without the CheckMyCatVer gate and numbering from
	''' PCLS_CUSTOM.
	''' </summary>
	Private Sub cmdAddCustom_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles cmdAddCustom.Click
		UpdateReport(False)
		Dim idNew As Integer = er.DataSource.AddCustom.idProp
		Report.Props.FindBy_idProp(idNew).strName = _
			Singleton(Of LRS).Instance("strCustom", "#<strCustom>") & " " & CStr(idNew - PROP_CLASS.PCLS_CUSTOM + 1)
		cmdDeleteProp.Enabled = False
	End Sub

	Private Sub cmdNewCat_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles cmdNewCat.Click
		ctrCatEdit.AddCategoryToSelected()
	End Sub

	Private Sub cmdRenameCat_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles cmdRenameCat.Click
		ctrCatEdit.EditSelectedCategory()
	End Sub

	Private Sub cmdDeleteCat_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles cmdDeleteCat.Click
		ctrCatEdit.DeleteSelectedCategory()
	End Sub

	Private htCatVerAliases As Hashtable
	''' <summary>
	''' Resolves the typed text in order: known alias, then numeric version, then an offer to store
	''' the text as an alias of the current part version.
	''' </summary>
	Private Sub txtVersion_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVersion.Leave
		If er Is Nothing Then Return
		' Process new Partversion if text changed
		Dim newver As SmapVersion
		If htCatVerAliases.ContainsKey(txtVersion.Text) Then
			newver = New SmapVersion(CInt(htCatVerAliases(txtVersion.Text)))
		Else
			Try
				'------ throws Exception if not valid number version !!! -----
				newver = New SmapVersion(txtVersion.Text)
			Catch ex As Exception
				' When the text is neither an alias nor a number, newver falls back to the current
				' part version, so creating the alias does not change the version.
				newver = New SmapVersion(er.rowHeader.partVersion)
				Dim strAlias As String = txtVersion.Text
				If MsgBox(String.Format(Singleton(Of LRS).Instance("bpaConfirmCreateCatVerAlias", "#<bpaConfirmCreateCatVerAlias>"), strAlias, newver.ToString()), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, LogMan.strApp) = MsgBoxResult.Yes Then
					If CatVerAlias.IsValidAlias(strAlias, er.rowHeader.guidCat, newver.ToInteger) Then
						CatVerAlias.SetAlias(strAlias, er.rowHeader.guidCat, newver.ToInteger())
						htCatVerAliases = CatVerAlias.GetCategoryAliases(er.rowHeader.guidCat)
					Else
						MsgBox(Singleton(Of LRS).Instance("strInvalidCategoryVarsionAlias", "#<strInvalidCategoryVarsionAlias>") + vbCrLf + vbCrLf + "'" + strAlias + "'", MsgBoxStyle.Exclamation, LogMan.strApp)
						txtVersion.Text = er.rowHeader.partVersion
					End If
				Else
					BulkPartApp.bpa.Log(ex)
					txtVersion.Text = er.rowHeader.partVersion
					Return
				End If
			End Try
		End If
		Try
			' With no version set yet, the new one is adopted directly without a DB lookup.
			If er.rowHeader.partVersion.Length = 0 Then
				er.rowHeader.partVersion = newver.ToString
				' DO NOT ALLOW User-defined Catver if Catver is not set!!!! (Prop and Speciness could be lost)
				Report.MyCatVer = True
			Else
				' The same version as now means there is nothing to do.
				If newver.Equals(New SmapVersion(er.rowHeader.partVersion)) Then Return

				' No confirmation is asked when the report already uses its own category version.
				If Report.MyCatVer OrElse er.rowHeader.partVersion.Length = 0 OrElse MsgBox(Singleton(Of LRS).Instance("peConfirmVersionChange", "#<peConfirmVersionChange>"), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, LogMan.strApp) = MsgBoxResult.Yes Then

					' Looks up a stored category with the same branch and the new version; a
					' negative id means none exists, so the version becomes user-defined.
					Dim idCatNew As Integer = DB.DBCat.GetCatID_bybranchver(FileServer.TrimSlash(lastCatBranch), newver.ToInteger)
					If idCatNew < 0 Then
						Report.MyCatVer = True
					Else
						If MsgBox(Singleton(Of LRS).Instance("peVersionAlreadyInDB", "#<peVersionAlreadyInDB>") & vbCrLf & vbCrLf & newver.ToString, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, LogMan.strApp) <> MsgBoxResult.Yes Then
							txtVersion.Text = CatVerAlias.GetVersionNodeText(er.rowHeader.guidCat, er.rowHeader.partVersion, False)
							Return
						End If
						' An existing version is loaded only after the user agrees; declining
						' restores the displayed version text.
						er.LoadCat(idCatNew)
					End If

					er.rowHeader.partVersion = newver.ToString
				Else
					txtVersion.Text = CatVerAlias.GetVersionNodeText(er.rowHeader.guidCat, er.rowHeader.partVersion, False)
				End If
			End If
		Catch ex As Exception
			BulkPartApp.bpa.Log(ex)
		End Try
	End Sub

	Private Sub txtVersion_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVersion.KeyPress
		' Enter commits the version the same way leaving the box does.
		If e.KeyChar = ControlChars.Cr Then ' catch Enter key ?!!!
			txtVersion_Leave(sender, e)
		End If
	End Sub

	''' <summary>
	''' Delete is enabled only for the listed property classes.
	''' </summary>
	Private Sub fxgProps_PropSelected(ByVal nPropClass As Streams.PROP_CLASS) Handles fxgProps.PropSelected
		Select Case nPropClass
			Case CADTeam.Common.Streams.PROP_CLASS.PROP_CUSTOM, _
					CADTeam.Common.Streams.PROP_CLASS.PROP_USER, _
					CADTeam.Common.Streams.PROP_CLASS.PROP_CHAR, _
					CADTeam.Common.Streams.PROP_CLASS.PROP_FIXED, _
					CADTeam.Common.Streams.PROP_CLASS.PROP_CHAR_TEXT
				cmdDeleteProp.Enabled = True
			Case Else
				cmdDeleteProp.Enabled = False
		End Select
	End Sub

	Private Sub cmdDeleteProp_Click(ByVal sender As Object, ByVal e As C1.Win.C1Command.ClickEventArgs) Handles cmdDeleteProp.Click
		If fxgProps.SelectedProp Is Nothing Then Return
		Dim nPropClass As PROP_CLASS = fxgProps.SelectedProp._nPropClass
		Select Case nPropClass
			' These classes need CheckMyCatVer to pass before deletion; custom properties skip the
			' check.
			Case PROP_CLASS.PROP_USER, PROP_CLASS.PROP_CHAR, PROP_CLASS.PROP_FIXED, PROP_CLASS.PROP_CHAR_TEXT
				If Not Report.CheckMyCatVer(Me) Then Return
			Case Else
		End Select
		' The id is read before UpdateReport flushes the grid.
		Dim idProp As Integer = fxgProps.SelectedProp._idProp
		UpdateReport(False)
		Try
			Report.DataSource.DeleteProp(idProp)
		Catch ex As Exception
			BulkPartApp.bpa.Log(ex)
		End Try
		cmdDeleteProp.Enabled = False
	End Sub

	''' <summary>
	''' Specification and norm can be edited only while the report uses its own category version.
	''' </summary>
	Private Sub OnCatVerChanged(ByVal myCatVer As Boolean) Handles er.MyCatVerChanged
		txtSpecification.ReadOnly = Not myCatVer
		cmbNorm.Enabled = myCatVer
	End Sub

#End Region

	Private Sub grbProperties_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grbProperties.MouseDown
		' Forwards clicks on the group box to the property grid.
		fxgProps.ClickLeft(e)
	End Sub
End Class
