' Implements a find-and-edit panel that applies one text operation at a time to the cells of a
' ReportGrid. Each operation radio button picks an operation object from OpClasses, sets which
' input fields are shown and stores it in currOp. The commit button then calls RunCommand, which
' calls Init, then ProcessOperation for every visible, eligible cell in the operation's area, then
' Finish. Editing operations derive from OpEditClass, which unsorts the grid before changing the
' sorted column, while OpFind only records matching cell IDs, exposed through FoundCells. A
' separate sync button runs OpFillChars2Custom, which copies document characteristic values into
' matching property columns.
Imports C1.Win.C1FlexGrid
Imports BRIDAVEX.Base
Imports BRIDAVEX.Document

Public Class EditReportControl

    ''' <summary>
    ''' The values of this and the following State enums are used as indexes into the
    ''' multipleState.states lists of the labels and the commit button, so their order must match
    ''' the order of those states.
    ''' </summary>
    Protected Enum StateCommitEnum As Integer
        FIND
        FILL
        REPLACE
        INSERT
        DELETE
    End Enum

    Protected Enum StateWhatEnum As Integer
        FILL
        RELPACE
        INSERT_AFTER
        INSERT_BEFORE
        INSERT_AT
        INSERT_PREFIX
        INSERT_SUFFIX
    End Enum

    Protected Enum StateFindEnum As Integer
        FIND
        REPLACE
        INSERT_AFTER
        INSERT_BEFORE
    End Enum

    Protected Enum StateLengthEnum As Integer
        DELETE
    End Enum

    Protected Enum StateIndexEnum As Integer
        INSERT_AT
        DELETE
    End Enum

    ''' <summary>
    ''' The order of these values must match the order of the OpClasses array, because the radio
    ''' handlers select the current operation with OpClasses(OperationEnum.X).
    ''' </summary>
    Public Enum OperationEnum As Integer
        FIND
        FILL
        RELPACE
        INSERT_AFTER
        INSERT_BEFORE
        INSERT_AT
        DELETE
        INSERT_PREFIX
        INSERT_SUFFIX
    End Enum

    ''' <summary>
    ''' The contract that RunCommand drives: Init once, GetOperationArea to get the cell range,
    ''' ProcessOperation for each eligible cell, then Finish. IsModifying tells RunCommand whether
    ''' to skip columns and rows that do not allow editing.
    ''' </summary>
    Public Interface IOpClass
        Sub Init()
        Function GetOperationArea() As CellRange
        Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)
        Sub Finish()
        ReadOnly Property IsModifying As Boolean
    End Interface

    Public MustInherit Class OpClass
        Implements IOpClass

        Protected erc As EditReportControl
        Sub New(erc As EditReportControl)
            Me.erc = erc
        End Sub

        Public Overridable Sub Init() Implements IOpClass.Init
        End Sub

        ''' <summary>
        ''' By default an operation works only on the grid's current selection. OpFind and
        ''' OpFillChars2Custom override this to cover the whole non-fixed grid.
        ''' </summary>
        Public Overridable Function GetOperationArea() As CellRange Implements IOpClass.GetOperationArea
            Return erc.TargetGrid.Selection
        End Function

        Public MustOverride Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer) _
            Implements IOpClass.ProcessOperation

        Public Overridable Sub Finish() Implements IOpClass.Finish
        End Sub

        Public MustOverride ReadOnly Property IsModifying As Boolean Implements IOpClass.IsModifying
    End Class

    Public MustInherit Class OpEditClass
        Inherits OpClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        ''' <summary>
        ''' Runs before any edit in the derived classes. If the grid is sorted by the column being
        ''' edited, it removes the sort and then selects the saved range again, so the selection
        ''' that defines the operation area is kept.
        ''' </summary>
        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)
            If (erc.TargetGrid.SortedColName = erc.TargetGrid.Cols(gridCol).Name) Then
                Dim sel As CellRange = erc.TargetGrid.Selection
                erc.TargetGrid.Unsort()
                erc.TargetGrid.Select(sel)
            End If
        End Sub

        Public Overrides ReadOnly Property IsModifying As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public MustInherit Class OpIndexClass
        Inherits OpEditClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        ''' <summary>
        ''' Converts the 1-based position from nudIndex into a 0-based string index and clamps it to
        ''' the string length. Example: "abc" with nudIndex 10 gives 9, which is clamped to 3, so an
        ''' insert appends. When rbIndexPos is not checked, the index is always the string length,
        ''' which means the end of the string.
        ''' </summary>
        Protected Function GetIndex(sVal As String) As Integer

            Dim index As Integer
            If erc.rbIndexPos.Checked Then
                index = Decimal.ToInt32(erc.nudIndex.Value) - 1
                If index > sVal.Length Then
                    index = sVal.Length
                End If
            Else
                index = sVal.Length
            End If

            Return index

        End Function
    End Class

    Public Class OpFind
        Inherits OpClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        ''' <summary>
        ''' Holds the found cells keyed by themselves, so it works as a set of row ID and column
        ''' name pairs. Init clears it at the start of each run, so it only holds the result of the
        ''' latest find.
        ''' </summary>
        Protected mCellArray As New Dictionary(Of ReportGrid.CellID, ReportGrid.CellID)
        Public Overrides Sub Init()
            MyBase.Init()
            mCellArray.Clear()
        End Sub

        ''' <summary>
        ''' Find always searches every non-fixed cell of the grid, whatever the current selection.
        ''' </summary>
        Public Overrides Function GetOperationArea() As CellRange
            With erc.TargetGrid
                Return erc.TargetGrid.GetCellRange(
                    .Rows.Fixed, .Cols.Fixed, .Rows.Count - 1, .Cols.Count - 1)
            End With
        End Function

        Public Overrides Sub Finish()
            MyBase.Finish()
            ' Repaints the grid after a run, once the found set has been rebuilt.
            erc.TargetGrid.Refresh()
        End Sub

        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)

            Dim sFindWhat As String = erc.txFind.Text

            ' The > "" string comparison is true only for a non-empty search text, so an empty
            ' search finds nothing and leaves the found set empty.
            If sFindWhat > "" Then
                If (value.ToString.IndexOf(sFindWhat, erc.ComparisonType) >= 0) Then
                    With erc.TargetGrid
                        ' The key is built from the row's value in the ID column plus the column
                        ' name, not from grid indexes, so it identifies the same cell even after
                        ' the rows are re-sorted.
                        Dim cellKey As ReportGrid.CellID =
                            New ReportGrid.CellID(CInt(.Item(gridRow, .IDColumnName)), .Cols(gridCol).Name)
                        mCellArray.Add(cellKey, cellKey)
                    End With
                End If
            End If

        End Sub

        ''' <summary>
        ''' A non-modifying operation also visits columns and rows that do not allow editing,
        ''' because RunCommand only applies the AllowEditing filter when IsModifying is true.
        ''' </summary>
        Public Overrides ReadOnly Property IsModifying As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property CellArray As IDictionary(Of ReportGrid.CellID, ReportGrid.CellID)
            Get
                Return mCellArray
            End Get
        End Property
    End Class

    Public Class OpFill
        Inherits OpEditClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        ''' <summary>
        ''' Overwrites every eligible cell with the text in txWhat, whatever the cell held before.
        ''' </summary>
        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)

            MyBase.ProcessOperation(value, gridRow, gridCol)
            value = erc.txWhat.Text

        End Sub
    End Class

    Public Class OpReplace
        Inherits OpEditClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)

            MyBase.ProcessOperation(value, gridRow, gridCol)

            Dim s As String = value.ToString()

            ' With an empty find text, only empty cells are filled with txWhat. For example, the
            ' cells "" and "x" become "New" and "x".
            If erc.txFind.Text = String.Empty Then
                If s = String.Empty Then
                    value = erc.txWhat.Text
                End If
            Else
                ' With a non-empty find text, the work is passed to Base.Core.ReplaceString, along
                ' with the case setting from the case checkbox.
                value = Base.Core.ReplaceString(s, erc.txFind.Text, erc.txWhat.Text, erc.ComparisonType)
            End If

        End Sub
    End Class

    Public Class OpInsertAfter
        Inherits OpEditClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)

            MyBase.ProcessOperation(value, gridRow, gridCol)

            Dim sVal As String = value.ToString()

            ' Uses String.IndexOf without a comparison argument, which is case-sensitive and
            ' culture-sensitive, so the case checkbox has no effect here. Only the first
            ' occurrence is used. Example: "abcabc" with find "bc" and what "X" gives index 1, and
            ' inserting at 1+2 gives "abcXabc". An empty find text matches at 0, so the text is
            ' inserted at the start.
            Dim index As Integer = sVal.IndexOf(erc.txFind.Text)
            If index >= 0 Then
                value = sVal.Insert(index + erc.txFind.TextLength, erc.txWhat.Text)
            End If
        End Sub
    End Class

    Public Class OpInsertBefore
        Inherits OpEditClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)

            MyBase.ProcessOperation(value, gridRow, gridCol)

            Dim sVal As String = value.ToString()

            ' Inserts at the start of the first match. Example: "abcabc" with find "bc" and what
            ' "X" becomes "aXbcabc". Cells with no match are left unchanged.
            Dim index As Integer = sVal.IndexOf(erc.txFind.Text)
            If index >= 0 Then
                value = sVal.Insert(index, erc.txWhat.Text)
            End If
        End Sub
    End Class

    Public Class OpInsertAt
        Inherits OpIndexClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)

            MyBase.ProcessOperation(value, gridRow, gridCol)

            Dim sVal As String = value.ToString()
            ' GetIndex has already clamped the index to the string length, so Insert cannot go out
            ' of range. Example: "abc" at position 2 with "X" becomes "aXbc".
            Dim index As Integer = Me.GetIndex(sVal)
            value = sVal.Insert(index, erc.txWhat.Text)

        End Sub
    End Class

    Public Class OpDelete
        Inherits OpIndexClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)

            MyBase.ProcessOperation(value, gridRow, gridCol)

            Dim sVal As String = value.ToString()
            ' The length may be negative, which deletes characters before the index instead of
            ' after it. The checks below clamp the range into the string. For "abcdef" with
            ' position 3 (index 2): length 2 gives "abef", and length -2 moves the index to 0 and
            ' gives "cdef".
            Dim index As Integer = Me.GetIndex(sVal)
            Dim length As Integer = Decimal.ToInt32(erc.nudLength.Value)

            ' Clamps a forward deletion that would run past the end. Example: "abcdef" with index
            ' 5 and length 4 reduces the length to 1, which gives "abcde". Math.Max keeps the
            ' length at 0 or above.
            If index + length > sVal.Length Then
                length = Math.Max(sVal.Length - index, 0)
            End If

            ' Clamps a backward deletion that would start before position 0. Example: index 1 and
            ' length -3 becomes length -1, which then removes only the first character.
            If index + length < 0 Then
                length = -index
            End If

            ' For a backward deletion, the start moves back by the length, and Remove gets the
            ' absolute count. In end mode on "abcdef", the index is 6, so length -2 gives
            ' Remove(4, 2), which yields "abcd".
            If length < 0 Then
                index = index + length
            End If
            value = sVal.Remove(index, Math.Abs(length))

        End Sub
    End Class

    Public Class OpInsertPrefix
        Inherits OpEditClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)
            MyBase.ProcessOperation(value, gridRow, gridCol)
            value = erc.txWhat.Text & value.ToString
        End Sub
    End Class

    Public Class OpInsertSuffix
        Inherits OpEditClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)
            MyBase.ProcessOperation(value, gridRow, gridCol)
            value = value.ToString & erc.txWhat.Text
        End Sub
    End Class

    Public Class OpFillChars2Custom
        Inherits OpEditClass

        Sub New(erc As EditReportControl)
            MyBase.New(erc)
        End Sub

        ''' <summary>
        ''' Like find, the sync operation always covers every non-fixed cell of the grid. This also
        ''' makes the sync button's enabled state depend only on whether the grid has any such
        ''' cells.
        ''' </summary>
        Public Overrides Function GetOperationArea() As CellRange
            With erc.TargetGrid
                Return erc.TargetGrid.GetCellRange(
                    .Rows.Fixed, .Cols.Fixed, .Rows.Count - 1, .Cols.Count - 1)
            End With
        End Function
        ''' <summary>
        ''' Maps each document ID to that document's characteristic values, keyed by property name
        ''' without regard to case. It is built in Init and cleared in Finish.
        ''' </summary>
        Protected mDocChars As New Dictionary(Of Integer, Dictionary(Of String, String))
        Public Overrides Sub Init()
            MyBase.Init()
            Dim de As DictionaryEntry
            Dim doc As I_Document
            ' Reads the documents from the data source behind the grid's ReportDocumentsCategories
            ' source. Each entry is a DictionaryEntry whose Value is an I_Document. Only documents
            ' with an ID_Cat of 0 or more are collected.
            For Each de In CType(CType(erc.TargetGrid.DataSource, ReportDocumentsCategories).DataSource, I_DocEnumerable)
                doc = CType(de.Value, I_Document)
                If doc.ID_Cat >= 0 Then
                    mDocChars.Add(doc.ID, New Dictionary(Of String, String)(StringComparer.InvariantCultureIgnoreCase))
                    For Each pt As PropValTwin In doc.Properties
                        ' Only properties whose SmapTyp is CHARACTERISTICS are stored. These are
                        ' the values that get copied into the columns.
                        If pt.SmapTyp = CADTeam.Common.Streams.PROP_CLASS.CHARACTERISTICS Then
                            mDocChars(doc.ID).Add(pt.Name, pt.strVal)
                        End If
                    Next
                End If
            Next
        End Sub
        ''' <summary>
        ''' Looks up the column's property ID from its name. A result of 0 or less means the column
        ''' is not a property column and is skipped.
        ''' </summary>
        Public Overrides Sub ProcessOperation(ByRef value As Object, gridRow As Integer, gridCol As Integer)
            Dim idProp As Integer = DocumentListView.GetPropID(erc.TargetGrid.Cols(gridCol).Name)
            If idProp > 0 Then
                Dim p As I_Property = DBCache.Properties(idProp)
                ' Only properties whose SmapType lies in the PROP_TYPE range from ARTICLE_STRING
                ' to BOOLEAN_DOMAIN are synced.
                If p.SmapType >= CADTeam.Common.Streams.PROP_TYPE.ARTICLE_STRING AndAlso
                    p.SmapType <= CADTeam.Common.Streams.PROP_TYPE.BOOLEAN_DOMAIN Then
                    Dim idDoc As Integer = CInt(erc.TargetGrid(gridRow, erc.TargetGrid.IDColumnName))
                    ' The base class, which may unsort the grid, is called only when the row's
                    ' document has a characteristic with the column's property name, so cells that
                    ' will not change never remove the sort.
                    If mDocChars.ContainsKey(idDoc) AndAlso mDocChars(idDoc).ContainsKey(p.Name) Then
                        MyBase.ProcessOperation(value, gridRow, gridCol)
                        value = mDocChars(idDoc)(p.Name)
                    End If
                End If
            End If
        End Sub

        Public Overrides Sub Finish()
            mDocChars.Clear()
            MyBase.Finish()
        End Sub

    End Class

    ''' <summary>
    ''' Field initializers run in declaration order, so mOpFind exists before OpClasses takes it as
    ''' its first element. That is why FoundCells shows the results of finds run through the radio
    ''' buttons. mOpSync is deliberately left out of OpClasses and is only used by the sync button.
    ''' </summary>
    Protected mOpFind As New OpFind(Me)
    Protected mOpSync As New OpFillChars2Custom(Me)
    Protected OpClasses() As IOpClass = {mOpFind,
                                         New OpFill(Me),
                                         New OpReplace(Me),
                                         New OpInsertAfter(Me),
                                         New OpInsertBefore(Me),
                                         New OpInsertAt(Me),
                                         New OpDelete(Me),
                                         New OpInsertPrefix(Me),
                                         New OpInsertSuffix(Me)}
    ''' <summary>
    ''' Stays Nothing until a radio handler or the sync button sets it. While it is Nothing,
    ''' IsValidOpArea returns False and RunCommand does nothing.
    ''' </summary>
    Protected currOp As IOpClass = Nothing

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Declared WithEvents, so assigning TargetGrid also connects the AfterSort and SelChange
    ''' handlers below. Most members assume it has been set before the control loads.
    ''' </summary>
    Protected WithEvents mTargetGrid As ReportGrid = Nothing

    <System.ComponentModel.DefaultValue(GetType(ReportGrid), Nothing)>
    Public Property TargetGrid() As ReportGrid
        Get
            Return mTargetGrid
        End Get
        Set(ByVal value As ReportGrid)
            mTargetGrid = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live dictionary of the find operation, not a copy, so its contents change with
    ''' every find run.
    ''' </summary>
    Public ReadOnly Property FoundCells As IDictionary(Of ReportGrid.CellID, ReportGrid.CellID)
        Get
            Return mOpFind.CellArray
        End Get
    End Property

    Private Sub rbFind_CheckedChanged(sender As Object, e As EventArgs) Handles rbFind_XP.CheckedChanged
        ' Find hides nothing but disables the replacement field, because finding reads only the
        ' search text.
        If rbFind_XP.Checked Then
            With swcFindIndex
                .Enabled = True
                .SelectedControl = ccFind
                lblFind.SetState(lblFind.multipleState.states(StateFindEnum.FIND))
            End With
            With swcWhatLength
                .Enabled = False
                .SelectedControl = ccWhat
                lblWhat.SetState(lblWhat.multipleState.states(StateWhatEnum.RELPACE))
            End With
            btnCommit.SetState(btnCommit.multipleState.states(StateCommitEnum.FIND))
            currOp = OpClasses(OperationEnum.FIND)
            btnCommit.Enabled = IsValidOpArea()
        End If
    End Sub

    Private Sub rbFill_XP_CheckedChanged(sender As Object, e As EventArgs) Handles rbFill_XP.CheckedChanged
        ' Fill disables the find field, since it writes txWhat into every cell without matching
        ' anything.
        If rbFill_XP.Checked Then
            With swcFindIndex
                .Enabled = False
                .SelectedControl = ccFind
                lblFind.SetState(lblFind.multipleState.states(StateFindEnum.FIND))
            End With
            With swcWhatLength
                .Enabled = True
                .SelectedControl = ccWhat
                lblWhat.SetState(lblWhat.multipleState.states(StateWhatEnum.FILL))
            End With
            btnCommit.SetState(btnCommit.multipleState.states(StateCommitEnum.FILL))
            currOp = OpClasses(OperationEnum.FILL)
            btnCommit.Enabled = IsValidOpArea()
        End If
    End Sub

    Private Sub rbReplace_XP_CheckedChanged(sender As Object, e As EventArgs) Handles rbReplace_XP.CheckedChanged
        If rbReplace_XP.Checked Then
            With swcFindIndex
                .Enabled = True
                .SelectedControl = ccFind
                lblFind.SetState(lblFind.multipleState.states(StateFindEnum.REPLACE))
            End With
            With swcWhatLength
                .Enabled = True
                .SelectedControl = ccWhat
                lblWhat.SetState(lblWhat.multipleState.states(StateWhatEnum.RELPACE))
            End With
            btnCommit.SetState(btnCommit.multipleState.states(StateCommitEnum.REPLACE))
            currOp = OpClasses(OperationEnum.RELPACE)
            btnCommit.Enabled = IsValidOpArea()
        End If
    End Sub

    Private Sub rbInsertAfter_XP_CheckedChanged(sender As Object, e As EventArgs) Handles rbInsertAfter_XP.CheckedChanged
        If rbInsertAfter_XP.Checked Then
            With swcFindIndex
                .Enabled = True
                .SelectedControl = ccFind
                lblFind.SetState(lblFind.multipleState.states(StateFindEnum.INSERT_AFTER))
            End With
            With swcWhatLength
                .Enabled = True
                .SelectedControl = ccWhat
                lblWhat.SetState(lblWhat.multipleState.states(StateWhatEnum.INSERT_AFTER))
            End With
            btnCommit.SetState(btnCommit.multipleState.states(StateCommitEnum.INSERT))
            currOp = OpClasses(OperationEnum.INSERT_AFTER)
            btnCommit.Enabled = IsValidOpArea()
        End If
    End Sub

    Private Sub rbInsertBefore_XP_CheckedChanged(sender As Object, e As EventArgs) Handles rbInsertBefore_XP.CheckedChanged
        If rbInsertBefore_XP.Checked Then
            With swcFindIndex
                .Enabled = True
                .SelectedControl = ccFind
                lblFind.SetState(lblFind.multipleState.states(StateFindEnum.INSERT_BEFORE))
            End With
            With swcWhatLength
                .Enabled = True
                .SelectedControl = ccWhat
                lblWhat.SetState(lblWhat.multipleState.states(StateWhatEnum.INSERT_BEFORE))
            End With
            btnCommit.SetState(btnCommit.multipleState.states(StateCommitEnum.INSERT))
            currOp = OpClasses(OperationEnum.INSERT_BEFORE)
            btnCommit.Enabled = IsValidOpArea()
        End If
    End Sub

    Private Sub rbInsertAt_XP_CheckedChanged(sender As Object, e As EventArgs) Handles rbInsertAt_XP.CheckedChanged
        If rbInsertAt_XP.Checked Then
            ' Insert-at switches the first field from search text to index, because the position
            ' comes from GetIndex rather than from a match.
            With swcFindIndex
                .Enabled = True
                .SelectedControl = ccIndex
                lblIndex.SetState(lblIndex.multipleState.states(StateIndexEnum.INSERT_AT))
            End With
            With swcWhatLength
                .Enabled = True
                .SelectedControl = ccWhat
                lblWhat.SetState(lblWhat.multipleState.states(StateWhatEnum.INSERT_AT))
            End With
            btnCommit.SetState(btnCommit.multipleState.states(StateCommitEnum.INSERT))
            currOp = OpClasses(OperationEnum.INSERT_AT)
            btnCommit.Enabled = IsValidOpArea()
        End If
    End Sub

    Private Sub rbDelete_XP_CheckedChanged(sender As Object, e As EventArgs) Handles rbDelete_XP.CheckedChanged
        If rbDelete_XP.Checked Then
            ' Delete shows the index and length inputs instead of the search and replacement
            ' fields.
            With swcFindIndex
                .Enabled = True
                .SelectedControl = ccIndex
                lblIndex.SetState(lblIndex.multipleState.states(StateIndexEnum.DELETE))
            End With
            With swcWhatLength
                .Enabled = True
                .SelectedControl = ccLength
                lblLength.SetState(lblLength.multipleState.states(StateLengthEnum.DELETE))
            End With
            btnCommit.SetState(btnCommit.multipleState.states(StateCommitEnum.DELETE))
            currOp = OpClasses(OperationEnum.DELETE)
            btnCommit.Enabled = IsValidOpArea()
        End If
    End Sub

    ''' <summary>
    ''' Prefix and suffix respond to Click rather than CheckedChanged. They disable the first field
    ''' because neither a search text nor an index is used.
    ''' </summary>
    Private Sub rbInsertPrefix_XP_Click(sender As Object, e As EventArgs) Handles rbInsertPrefix_XP.Click
        If rbInsertPrefix_XP.Checked Then
            With swcFindIndex
                .Enabled = False
                .SelectedControl = ccIndex
                lblIndex.SetState(lblIndex.multipleState.states(StateIndexEnum.INSERT_AT))
            End With
            With swcWhatLength
                .Enabled = True
                .SelectedControl = ccWhat
                lblWhat.SetState(lblWhat.multipleState.states(StateWhatEnum.INSERT_PREFIX))
            End With
            btnCommit.SetState(btnCommit.multipleState.states(StateCommitEnum.INSERT))
            currOp = OpClasses(OperationEnum.INSERT_PREFIX)
            btnCommit.Enabled = IsValidOpArea()
        End If
    End Sub

    Private Sub rbInsertSuffix_XP_Click(sender As Object, e As EventArgs) Handles _
        rbInsertSuffix_XP.Click
        If rbInsertSuffix_XP.Checked Then

            With swcFindIndex
                .Enabled = False
                .SelectedControl = ccIndex
                lblIndex.SetState(lblIndex.multipleState.states(StateIndexEnum.INSERT_AT))
            End With

            With swcWhatLength
                .Enabled = True
                .SelectedControl = ccWhat
                lblWhat.SetState(lblWhat.multipleState.states(StateWhatEnum.INSERT_SUFFIX))
            End With

            btnCommit.SetState(btnCommit.multipleState.states(StateCommitEnum.INSERT))
            currOp = OpClasses(OperationEnum.INSERT_SUFFIX)
            btnCommit.Enabled = IsValidOpArea()

        End If
    End Sub
    Private Sub btnSync_XP_Click(sender As Object, e As EventArgs) Handles _
        btnSync_XP.Click

        ' Sync replaces the current operation. The selected radio button then no longer matches
        ' currOp until another radio handler runs.
        currOp = mOpSync
        RunCommand()
    End Sub
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Resets the selection first, then clicking Fill checks that radio button and raises its
        ' handler, so Fill is the operation in place when the control first appears.
        InitSelection()
        rbFill_XP.PerformClick()
    End Sub

    ''' <summary>
    ''' Finds the longest text among the selected cells that are visible, editable and valid, and
    ''' are in visible rows. RefreshControls uses it to bound the index and length inputs. Row
    ''' AllowEditing is not checked here.
    ''' </summary>
    Protected Function GetSelRangeMaxLen() As Integer
        Dim maxLen = 0
        Dim sel As CellRange = TargetGrid.Selection
        For c As Integer = sel.c1 To sel.c2
            With TargetGrid.Cols(c)
                If .Visible AndAlso .AllowEditing Then

                    For r As Integer = sel.r1 To sel.r2
                        If TargetGrid.IsCellValid(r, c) AndAlso TargetGrid.Rows(r).Visible Then
                            maxLen = Math.Max(maxLen, TargetGrid(r, c).ToString.Length)
                        End If
                    Next
                End If
            End With
        Next
        Return maxLen
    End Function

    Protected Function IsValidOpArea() As Boolean
        If Not currOp Is Nothing Then
            ' Reports whether the current operation has a usable area. For selection-based
            ' operations, this depends on the grid selection.
            Return currOp.GetOperationArea.IsValid
        End If
        Return False
    End Function

    Protected Sub InitSelection()
        ' Resets the grid selection to a default CellRange. This runs on load and after every
        ' sort.
        TargetGrid.Select(New CellRange)
    End Sub
    Protected Overridable Sub RefreshControls()
        Dim maxLen As Integer = GetSelRangeMaxLen()
        ' The index is 1-based and may be one past the longest text, so that inserting after the
        ' last character is possible. Example: a longest cell of "hello" allows positions 1 to 6
        ' and lengths -5 to 5.
        nudIndex.Maximum = maxLen + 1
        nudLength.Maximum = maxLen
        nudLength.Minimum = -maxLen
        btnCommit.Enabled = IsValidOpArea()
        btnSync_XP.Enabled = Me.mOpSync.GetOperationArea().IsValid
    End Sub

    Protected Sub RunCommand()
        ' Columns and rows are filtered in the same way: they must be visible, and for modifying
        ' operations they must also allow editing.
        If Not TargetGrid Is Nothing AndAlso Not currOp Is Nothing Then

            currOp.Init()

            Dim area As CellRange = currOp.GetOperationArea()
            For col As Integer = area.c1 To area.c2
                With TargetGrid.Cols(col)
                    If .Visible AndAlso (.AllowEditing OrElse Not currOp.IsModifying) Then
                        For row As Integer = area.r1 To area.r2
                            With TargetGrid.Rows(row)
                                If .Visible AndAlso (.AllowEditing OrElse Not currOp.IsModifying) Then
                                    ' The grid's default indexed property is passed ByRef, so VB
                                    ' reads the cell, passes a copy and writes it back to the cell
                                    ' after the call. Any value an operation assigns ends up in
                                    ' the grid, and even unchanged values are written back.
                                    currOp.ProcessOperation(TargetGrid(row, col), row, col)
                                End If
                            End With
                        Next
                    End If
                End With
            Next

            ' Finish runs once after all cells, for example to repaint for find or to clear the
            ' document cache for sync.
            currOp.Finish()

        End If
    End Sub

    Protected ReadOnly Property ComparisonType As StringComparison
        Get
            ' Only Find and Replace read this setting. The checked state means a case-sensitive
            ' comparison in the current culture.
            If chkCase_XP.Checked Then
                Return StringComparison.CurrentCulture
            End If
            Return StringComparison.CurrentCultureIgnoreCase
        End Get
    End Property

    Private Sub btnCommit_Click(sender As Object, e As EventArgs) Handles btnCommit.Click
        RunCommand()
    End Sub

    Private Sub mTargetGrid_AfterSort(sender As Object, e As SortColEventArgs) Handles mTargetGrid.AfterSort
        ' Resets the selection after each sort, since row positions have changed.
        InitSelection()
    End Sub

    Private Sub mTargetGrid_SelChange(sender As Object, e As EventArgs) Handles mTargetGrid.SelChange
        ' Each selection change rebounds the numeric inputs and updates whether the commit and
        ' sync buttons are enabled.
        RefreshControls()
    End Sub

    Private Sub rbIndexEnd_CheckedChanged(sender As Object, e As EventArgs) Handles rbIndexEnd.CheckedChanged
        ' GetIndex reads rbIndexPos, so the numeric index is disabled while end mode is chosen,
        ' because it would be ignored there.
        nudIndex.Enabled = Not rbIndexEnd.Checked
    End Sub

    Private Sub tx_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txFind.KeyPress, txWhat.KeyPress, nudIndex.KeyPress, nudLength.KeyPress
        ' Enter moves focus to the next tab stop, wrapping around and looking into nested
        ' controls. If that lands on the commit button, the button is clicked. Marking the key as
        ' handled stops the text boxes from processing the Return key themselves.
        If e.KeyChar = Convert.ToChar(Keys.Return) Then
            Dim c As Control = CType(sender, Control)
            SelectNextControl(c, True, True, True, True)
            If btnCommit.ContainsFocus Then
                btnCommit.PerformClick()
            End If
            e.Handled = True
        End If
    End Sub
End Class
