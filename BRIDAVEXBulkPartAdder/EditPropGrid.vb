' A C1FlexGrid control that shows the numeric, interval, parametric, enum, 3D point and
' orientation properties of a single-language edit report and lets the user rename them and change
' their unit class and unit. The constructor builds, for each supported language, a sorted table
' of definition characteristics and a pipe-separated string of their display keys. Setting Report
' binds the grid and hooks PropsChanged to RebindReport, which runs SetGrid, then UpdateView, then
' OnResize. Row changes track the selected _idProp and refill the combo lists. OnBeforeEdit
' decides which cells may be edited, and OnAfterEdit validates names, applies a matching
' definition characteristic and writes the changes back to the report.
Imports CADTeam.Common.Streams
Imports CADTeam.Common

Partial Public Class EditPropGrid
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements I_SingleLangConsumer

#Region " defs AND members"

    ''' <summary>
    ''' Raised after each row/column change whose new row is at least 1, with the first rows of the
    ''' old and new ranges.
    ''' </summary>
    Public Event ActRowChange(ByVal rowOld As Integer, ByVal rowNew As Integer)

    ''' <summary>
    ''' Carries the selected row's property class when the grid has focus, and -1 cast to PROP_CLASS
    ''' otherwise.
    ''' </summary>
    Public Event PropSelected(ByVal nPropClass As CADTeam.Common.Streams.PROP_CLASS)

    ''' <summary>
    ''' Keyed by language string; each value is a SortedList mapping a display key to its
    ''' I_Property, and OnAfterEdit looks typed names up here.
    ''' </summary>
    Protected colDefCharsList As New Collection
    ''' <summary>
    ''' Keyed by language string; each value is the strName combo list for that language.
    ''' </summary>
    Protected colDefCharsStr As New Collection
#End Region

#Region "Construct Destroy"
    Public Sub New()
        InitializeComponent()

        ' A failure while adding styles is ignored so construction continues; UpdateView falls
        ' back to the Normal style for rows whose class style is missing.
        Try
            BRIDAVEX.Base.Core.AddGridStyles(Me)
        Catch ex As Exception
        End Try

        'define labels for def chars
        Dim props As BRIDAVEX.Base.I_PropArray = New BRIDAVEX.Document.PropsDict
        ' Fills props with every definition characteristic as an I_Property entry.
        Document.DefCharSet.ReadAllDefChars(props)

        ' prepare dic with property list
        For Each lang As Language In Base.Settings.SupportedLanguages
            ' Starts with a separator and gets "|" after each key, so keys A and B give "|A|B|".
            Dim strPropList As String = "|"
            'make sorted list
            Dim propListDic As New SortedList
            For Each kpProp As DictionaryEntry In props
                Dim pr As BRIDAVEX.Base.I_Property = kpProp.Value
                If pr.SmapType = PROP_CLASS.PC_NUM Or pr.SmapType = PROP_CLASS.PC_NUMIVAL Or pr.SmapType = PROP_CLASS.PC_PARAMETERIC Then
                    ' The same property objects are reused for every language, so Lang is switched
                    ' before pr.Name is read.
                    CType(pr, BRIDAVEX.Base.I_MultiLang).Lang = lang
                    ' key = UC name + unit class
                    Dim keyUc As String = pr.Name
                    ' The key is the name plus the unit class in parentheses; interval and
                    ' parametric properties add a localized label, so name N with unit class U
                    ' becomes "N (U, <interval label>)".
                    Select Case pr.SmapType
                        Case PROP_CLASS.PC_NUM : keyUc &= " (" & UnitMan.UnitClassToString(pr.UnitClass) & ")"
                        Case PROP_CLASS.PC_NUMIVAL : keyUc &= " (" & UnitMan.UnitClassToString(pr.UnitClass) & ", " & LRS.Instance("strInterval", "#<strInterval>") & ")"
                        Case PROP_CLASS.PC_PARAMETERIC : keyUc &= " (" & UnitMan.UnitClassToString(pr.UnitClass) & ", " & LRS.Instance("strVariable", "#<strVariable>") & ")"
                    End Select
                    ' The first property with a given key wins; later duplicates are skipped,
                    ' which also avoids the exception SortedList.Add throws on a repeated key.
                    If Not propListDic.Contains(keyUc) Then propListDic.Add(keyUc, pr)
                End If
            Next
            'sort by key
            For Each kpProp As DictionaryEntry In propListDic
                ' A SortedList enumerates in key order, so the combo list comes out sorted.
                strPropList &= CStr(kpProp.Key) & "|"
            Next
            'store
            colDefCharsList.Add(propListDic, lang.ToString)
            colDefCharsStr.Add(strPropList, lang.ToString)
        Next

    End Sub
#End Region

#Region "Overrides"
    Protected Overrides Sub OnAfterRowColChange(ByVal e As C1.Win.C1FlexGrid.RangeEventArgs)

        MyBase.OnAfterRowColChange(e)

        'exit if no action
        If e.NewRange.r1 < 1 Then Exit Sub

        'do action
        Try
            ' Reads the property id of the bound row; if that fails, -1 makes SelectedProp return
            ' Nothing.
            m_SelectedID = Me.Rows(e.NewRange.r1)("_idProp")
        Catch ex As Exception
            m_SelectedID = -1
        End Try

        RaiseEvent ActRowChange(e.OldRange.r1, e.NewRange.r1)
        Try
            ' When SelectedProp is Nothing this throws, and the empty Catch skips both the combo
            ' setup and PropSelected.
            Dim nPropClass As PROP_CLASS = CType(SelectedProp._nPropClass, PROP_CLASS)
            Select Case nPropClass
                Case PROP_CLASS.PC_NUMIVAL, PROP_CLASS.PC_PARAMETERIC, PROP_CLASS.PC_NUM
                    'combolist for the Unit class type
                    Me.Cols("strUnitClass").ComboList = UnitMan.AllUnitClassStrings
                    Dim uc As UNIT_CLASS = UnitMan.UnitClassFromString(SelectedProp.strUnitClass)
                    'combolist for the unit 
                    'when no unit glass is selected then the Unit and Variable type combbolist is empty
                    Me.Cols("strUnit").ComboList = UnitMan.AllUnitStrings(uc)
                    '** default char **
                    Me.Cols("strName").ComboList = CType(colDefCharsStr(er.Lang.ToString), String)
                ' The unit class combo is left as it was, because OnBeforeEdit cancels unit class
                ' edits for these classes.
                Case PROP_CLASS.PC_POINT3D, PROP_CLASS.PC_ORIENTATION3D
                    Dim uc As UNIT_CLASS = UnitMan.UnitClassFromString(SelectedProp.strUnitClass)
                    Me.Cols("strUnit").ComboList = UnitMan.AllUnitStrings(uc)
                    Me.Cols("strName").ComboList = ""
                Case Else
                    Me.Cols("strUnitClass").ComboList = ""
                    Me.Cols("strUnit").ComboList = ""
                    Me.Cols("strName").ComboList = ""
            End Select

            'allow external handling ** only if edit is allowed **
            If Me.Focused Then
                ' External handlers get a real class only when the user is in the grid; -1 tells
                ' them editing is not active.
                RaiseEvent PropSelected(nPropClass)
            Else
                RaiseEvent PropSelected(-1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Protected WithEvents er As SingleLangEditReport

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), System.ComponentModel.Browsable(False)> _
    Public Overridable Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report

        Get
            Return er
        End Get
        Set(ByVal Value As SingleLangEditReport)
            ' Subscribes to PropsChanged and rebinds at once, so the grid shows the new report
            ' straight away.
            er = Value
            AddHandler er.PropsChanged, AddressOf RebindReport
            RebindReport()
        End Set

    End Property


    Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
        'Display of props only for which you can change the chars and\or the unit
        Dim viewProps As New DataView(er.Props)
        ' Only rows whose class has editable characteristics or units are shown.
        viewProps.RowFilter = "_nPropClass = " & CInt(Streams.PROP_CLASS.PC_NUM) & _
                            " OR _nPropClass = " & CInt(Streams.PROP_CLASS.PC_NUMIVAL) & _
                            " OR _nPropClass = " & CInt(Streams.PROP_CLASS.PC_PARAMETERIC) & _
                            " OR _nPropClass = " & CInt(Streams.PROP_CLASS.PC_ENUM) & _
                            " OR _nPropClass = " & CInt(Streams.PROP_CLASS.PC_POINT3D) & _
                            " OR _nPropClass = " & CInt(Streams.PROP_CLASS.PC_ORIENTATION3D)

        Me.DataSource = viewProps

        ' The rows are sorted by class and then name, and that position is stored in _nSort. For
        ' example, (1,"B"), (1,"A"), (2,"C") get 0 for "A", 1 for "B" and 2 for "C". Sorting the
        ' view by _nSort keeps a row in place while its name is edited.
        viewProps.Sort = "_nPropClass,strName"
        For i As Integer = 0 To viewProps.Count - 1
            viewProps(i).Row("_nSort") = i
        Next
        viewProps.Sort = "_nSort"

        SetGrid()
    End Sub


    ''' <summary>
    ''' onPrev is not used; the grid writes its changes without marking the report changed and
    ''' always returns True.
    ''' </summary>
    Public Function UpdateReport(ByVal onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
        er.UpdateProps(False)
        Return True
    End Function

    ''' <summary>
    ''' Set by SetGrid and used by OnResize to share out the width.
    ''' </summary>
    Protected m_nVisCols As Integer

    Protected Overridable Sub SetGrid()

        m_nVisCols = 0
        Dim col As C1.Win.C1FlexGrid.Column
        For Each col In Me.Cols
            ' Columns whose names contain an underscore hold internal fields (_idProp,
            ' _nPropClass, _nSort) and stay hidden.
            col.Visible = col.Name.IndexOf("_"c) < 0
            If col.Visible Then
                ' A localized caption is looked up by column name, with "#" plus the name as the
                ' fallback.
                col.Caption = LRS.Instance(col.Name, "#" & col.Name)
                m_nVisCols += 1
            End If
        Next
        UpdateView()
    End Sub

    Public Overridable Sub UpdateView()
        If Not Me.DataSource Is Nothing Then
            For Each r As C1.Win.C1FlexGrid.Row In Me.Rows
                If r.Index >= Me.Rows.Fixed Then
                    Try
                        ' The style is named after the upper-case class name, so a PC_NUM row uses
                        ' the style "PC_NUM".
                        r.Style = Me.Styles(CType(r("_nPropClass"), PROP_CLASS).ToString.ToUpper)
                    Catch ex As Exception
                        If r.Style Is Nothing Then r.Style = Me.Styles.Normal
                    End Try
                End If
            Next
        End If
        ' Restyling always ends by laying out the column widths again.
        OnResize(New System.EventArgs)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        If m_nVisCols >= 1 Then
            Dim col As C1.Win.C1FlexGrid.Column
            For Each col In Me.Cols
                ' Each column gets an equal share of 95% of the grid width: a width of 400 with 4
                ' visible columns gives 95 each.
                col.Width = Me.Width * 0.95 / m_nVisCols
                ' Reapplies the underscore rule after the widths are set.
                col.Visible = col.Name.IndexOf("_"c) < 0
            Next
        End If
    End Sub

#End Region

    Public ReadOnly Property SelectedProp() As SingleLangEditSet.PropsRow
        Get
            ' -1 means no property row is selected.
            If m_SelectedID < 0 Then Return Nothing
            Return er.Props.FindBy_idProp(m_SelectedID)
        End Get
    End Property
    Dim m_SelectedID As Integer = -1

    ''' <summary>
    ''' The name held before the current edit; OnAfterEdit puts it back when the new name is
    ''' rejected.
    ''' </summary>
    Dim strLastPropName As String = ""

    ''' <summary>
    ''' Guards against re-entrant calls; a nested call returns without touching e.Cancel.
    ''' </summary>
    Dim editPending As Boolean = False
    Protected Overrides Sub OnBeforeEdit(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

        If editPending Then Exit Sub
        editPending = True

        Try
            Try
                m_SelectedID = Me.Rows(e.Row)("_idProp")
            Catch ex As Exception
                'l'evento viene generato anche quando di fatto non e' stata selezionata nessuna property
            End Try
            ' Throws when no property is selected; the outer Catch then leaves e.Cancel at its
            ' incoming value.
            Dim nPropClass As PROP_CLASS = CType(SelectedProp._nPropClass, PROP_CLASS)

            Select Case Me.Cols(e.Col).Name

                Case "strName"
                    strLastPropName = Me.Rows(e.Row)(e.Col)
                    Select Case nPropClass
                        Case PROP_CLASS.PC_NUM, PROP_CLASS.PC_NUMIVAL, PROP_CLASS.PC_PARAMETERIC
                            ' Numeric names may change only when the report's CheckMyCatVer check
                            ' passes for this grid.
                            e.Cancel = Not Report.CheckMyCatVer(Me)

                        Case PROP_CLASS.PC_ENUM
                            e.Cancel = False

                        Case Else
                            e.Cancel = True
                    End Select

                Case "strUnitClass", "strVariable"
                    Select Case nPropClass
                        Case PROP_CLASS.PC_NUM, PROP_CLASS.PC_NUMIVAL, PROP_CLASS.PC_PARAMETERIC
                            e.Cancel = Not Report.CheckMyCatVer(Me)

                        Case Else
                            e.Cancel = True
                    End Select


                Case "strUnit"
                    Select Case nPropClass
                        Case PROP_CLASS.PC_NUM, PROP_CLASS.PC_NUMIVAL, PROP_CLASS.PC_PARAMETERIC
                            If Report.CheckMyCatVer(Me) Then
                                ' A custom unit class gets no unit list, so the unit is typed
                                ' freely.
                                If SelectedProp.strUnitClass = UnitMan.UnitClassToString(UNIT_CLASS.UC_CUSTOM_UNIT_CLASS) Then
                                    Me.Cols("strUnit").ComboList = ""
                                Else
                                    ' combolist for the unit
                                    Dim uc As UNIT_CLASS = UnitMan.UnitClassFromString(SelectedProp.strUnitClass)
                                    Me.Cols("strUnit").ComboList = UnitMan.AllUnitStrings(uc)

                                    'to avoid showing units for an unchangeable unit class
                                    If UnitMan.AllUnits(uc).Count < 2 Then e.Cancel = True

                                End If
                            Else : e.Cancel = True
                            End If


                        Case PROP_CLASS.PC_POINT3D, PROP_CLASS.PC_ORIENTATION3D
                            ' Point and orientation units use the combo list set on the last row
                            ' change.
                            e.Cancel = False
                        Case Else
                            Me.Cols("strUnit").ComboList = ""
                            e.Cancel = True
                    End Select
            End Select
        Catch ex As Exception
        End Try

        If e.Cancel Then
            ' A cancelled edit moves the selection to the fixed cell (0,0); OnAfterRowColChange
            ' then exits because the row is below 1.
            Me.Select(0, 0)
        Else
            MyBase.OnBeforeEdit(e)
        End If

        ' Reset after both paths, since exceptions are caught above.
        editPending = False
    End Sub

    Protected Overrides Sub OnAfterEdit(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        MyBase.OnAfterEdit(e)

        Try
            Select Case Me.Cols(e.Col).Name

                Case "strName"
                    ' An empty or invalid new name restores strLastPropName and skips further
                    ' checks.
                    Dim strNewName As String = Me.Rows(e.Row)("strName")
                    'check not empty
                    If Not strNewName.Length > 0 Then
                        Me.Rows(e.Row)(e.Col) = strLastPropName
                        Exit Select
                    End If

                    'restore strName if new one is incorrect
                    If Not BRIDAVEX.Document.PropMan.CheckCustomName(strNewName, BulkPartApp.bpa.lm) Then
                        Me.Rows(e.Row)(e.Col) = strLastPropName
                        Exit Select
                    End If

                    'no duplicated strName for same propClass
                    Dim bRepeated As Boolean = False
                    ' A name counts as a duplicate only when another row has the same name and the
                    ' same class, so one name may appear under different classes.
                    For nRowProp As Integer = 0 To Me.Rows.Count - 1
                        If nRowProp <> e.Row Then
                            'match same propClass with same strName
                            If CStr(Me.Rows(nRowProp)("strName")) = strNewName AndAlso _
                            CInt(Me.Rows(e.Row)("_nPropClass")) = CInt(Me.Rows(nRowProp)("_nPropClass")) Then
                                bRepeated = True
                                Exit For
                            End If
                        End If
                    Next
                    If bRepeated Then
                        'restore old Name
                        BulkPartApp.bpa.lm.Log(CADTeam.Common.LRS.Instance("bpaDuplicatePropName", "#<bpaDuplicatePropName>") & vbCrLf & vbCrLf & "'" & strNewName & "'", MsgBoxStyle.Exclamation, BRIDAVEX.Base.LogMan.LOG_MODE.LM_ERROR, Nothing)
                        Me.Rows(e.Row)(e.Col) = strLastPropName
                        Exit Select
                    End If

                    Select Case CType(SelectedProp._nPropClass, PROP_CLASS)
                        ' A numeric range, so it takes every class whose value lies from PC_NUM to
                        ' PC_ENUM.
                        Case PROP_CLASS.PC_NUM To PROP_CLASS.PC_ENUM

                            '** tratta caratteri di definizione **
                            'controlla se e' un carattere di definizione

                            Dim dicUCs As SortedList = CType(colDefCharsList(er.Lang.ToString), SortedList)
                            ' Matches only when the text equals a full display key, including its
                            ' unit class suffix, for the report's current language.
                            If dicUCs.Contains(strNewName) Then
                                'report has changed
                                er.UpdateProps(True)
                                'obtain definition char id
                                Dim pr As BRIDAVEX.Base.I_Property = dicUCs(strNewName)
                                'set property from def char
                                er.DataSource.SetProp(SelectedProp._idProp, pr)

                            End If
                        Case Else

                    End Select 'select case

                Case "strUnitClass"
                    Dim uc As UNIT_CLASS = UnitMan.UnitClassFromString(CStr(Me.Rows(e.Row)("strUnitClass")))
                    ' A new unit class resets the row's unit to that class's default unit.
                    Me.Rows(e.Row)("strUnit") = UnitMan.UnitToString(uc, UNIT.UN_DEFAULT_UNIT)

            End Select
        Catch ex As Exception
            BulkPartApp.bpa.lm.Log(ex, BRIDAVEX.Base.LogMan.LOG_MODE.LM_ERROR)
        End Try

        ' Writes the edits to the report without rebuilding the grid, then restyles the rows.
        Report.UpdateProps(False) ' non ricalcola il grid da report altrimenti ci sono problemi con OnUpdate grid
        UpdateView()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A right-button press is first passed on as a left-button press so it moves the
        ' selection, then the real event follows.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim mea As New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, e.Clicks, e.X, e.Y, e.Delta)
            MyBase.OnMouseDown(mea)
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Public Sub ClickLeft(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Lets other code send a left-button press at the given point, using that event's click
        ' count and wheel delta.
        Dim mea As New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, e.Clicks, e.X, e.Y, e.Delta)
        OnMouseDown(mea)
    End Sub

End Class
