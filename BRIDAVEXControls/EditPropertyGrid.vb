' Edits one named column of a grid as a list of typed property values, one property per row. When
' the current cell enters that column below the fixed rows, it raises NeedPropInfo to get the
' row's property key and combo list, picks a cell style from the unit class's variable type,
' optionally merges in earlier entries, and opens the editor. Edits are checked by parsing them
' through UnitMan with the same key, and accepted values feed a per-key history read from and
' written to an XML file in the temp directory. The pk field set on entry is shared state that
' every later edit step reads. Up, Down, Tab and Enter at the first or last row raise LeaveOnTop
' or LeaveOnBottom, and a Cancel result there swallows the key.
Option Compare Text
Imports System.ComponentModel
Imports AlleVia.Common.Streams

Public Class EditPropertyGrid
    Inherits BaseGrid
    ''' <summary>
    ''' Carries the row to a NeedPropInfo handler, which fills in the key, combo list and
    ''' NotInSource. The constructor defaults the key to text unit class and unit, so an unhandled
    ''' event edits the cell as plain text.
    ''' </summary>
    Public Class PropInfoEventArgs : Inherits EventArgs
        Protected mRow As Integer
        Protected mKey As New BRIDAVEX.Base.Core.PropertyKey
        Protected mComboList As String
        Protected mNotInSource As Boolean
        Public Sub New(ByVal row As Integer)
            MyBase.New()
            mRow = row
            'default
            mKey.UnitClass = UNIT_CLASS.TEXT_U
            mKey.Unit = UNIT.TEXT_U
        End Sub
        Public ReadOnly Property Row() As Integer
            Get
                Return mRow
            End Get
        End Property
        Public Property PropertyKey() As BRIDAVEX.Base.Core.PropertyKey
            Get
                Return mKey
            End Get
            Set(ByVal Value As BRIDAVEX.Base.Core.PropertyKey)
                mKey = Value
            End Set
        End Property
        Public Property ComboList() As String
            Get
                Return mComboList
            End Get
            Set(ByVal Value As String)
                mComboList = Value
            End Set
        End Property
        Public Property NotInSource() As Boolean
            Get
                Return mNotInSource
            End Get
            Set(ByVal Value As Boolean)
                mNotInSource = Value
            End Set
        End Property
    End Class

    Public Event NeedPropInfo(ByVal sender As Object, ByVal e As PropInfoEventArgs)

    ''' <summary>
    ''' Raised when the user tries to leave the first row (i.e. presses UP arrow).
    ''' If this event is not handled (or if handled and e.Cancel is set to False), nothing will happen.
    ''' </summary>
    Public Event LeaveOnTop As System.ComponentModel.CancelEventHandler

    ''' <summary>
    ''' Raised when the user tries to leave the last row (i.e. presses DOWN or ENTER or TAB).
    ''' If this event is not handled (or if handled and e.Cancel is set to False), nothing will happen.
    ''' </summary>
    Public Event LeaveOnBottom As System.ComponentModel.CancelEventHandler

    ''' <summary>
    ''' Name of the only column that can be edited; Nothing is stored as an empty string.
    ''' </summary>
    <DefaultValue("")> _
    Public Property ValueColumn() As String
        Get
            Return mValCol
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                mValCol = ""
            Else
                mValCol = Value
            End If
        End Set
    End Property

    Protected phHistory As New PropertyHistory
    Protected mValCol As String = ""
    ''' <summary>
    ''' The history folder is fixed at construction, and histPath points at the folder itself until
    ''' HistoryFileName is set.
    ''' </summary>
    Protected histFolder As String = BRIDAVEX.Base.FileServer.GetTempDirectory
    Protected histPath As String = histFolder
    Protected histFName As String = ""

    <DefaultValue("")> _
    Public Property HistoryFileName() As String
        Get
            Return histFName
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                histFName = ""
            Else
                histFName = Value
            End If
            histPath = BRIDAVEX.Base.FileServer.BuildPath(histFolder, Value)
            ' History is cleared before loading so entries from a previous file do not carry over;
            ' a missing or unreadable file is ignored and leaves the history empty.
            phHistory.Clear()
            Try
                BRIDAVEX.Base.FileServer.ReadXML(phHistory, histPath, System.Data.XmlReadMode.IgnoreSchema)
            Catch ex As Exception
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Writes only when a file name is set, and write errors are ignored; nothing in this class
    ''' calls it, so the owner decides when history is saved.
    ''' </summary>
    Public Sub SaveHistory()
        If histFName <> "" Then
            Try
                BRIDAVEX.Base.FileServer.WriteXML(phHistory, histPath, System.Data.XmlWriteMode.IgnoreSchema)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens a combo editor with its list closed, so entering a cell does not drop the list down.
    ''' </summary>
    Public Overloads Function StartEditing() As Boolean
        StartEditing = MyBase.StartEditing
        If TypeOf Editor Is ComboBox Then
            CType(Editor, ComboBox).DroppedDown = False
        End If
    End Function

    ''' <summary>
    ''' Key of the row being edited, set in OnRowColChange and read by CanHistory, GetHistory,
    ''' ValidateValue and OnAfterEdit.
    ''' </summary>
    Protected pk As BRIDAVEX.Base.Core.PropertyKey

    Protected Function CanHistory() As Boolean
        ' History is kept only when a file name is set and the property is not a date; with Option
        ' Compare Text the > test is a text comparison.
        Return (histFName > "" And UnitMan.UnitClassVarType(pk.UnitClass) <> VAR_TYPE.DATETIME_V)
    End Function
    Protected Function IsSet() As Boolean
        Return (Cols.Contains(mValCol))
    End Function
    Protected Function IsToEdit(ByVal col As Integer, ByVal row As Integer) As Boolean
        Return (IsSet() AndAlso Cols(col).Name = mValCol) And (row >= Me.Rows.Fixed)
    End Function
    Protected Sub GetHistory()
        Dim items As String()
        items = phHistory.GetItems(pk)
        If items Is Nothing Then
            ComboList = ""
            Return
        End If
        ' The leading pipe tells the grid's combo editor to allow typed text as well as list
        ' picks; items "A" and "B" give "|A|B". This replaces the list the event handler supplied.
        ComboList = "|" & Join(items, "|")
        Return
    End Sub
    Private dtc As New System.ComponentModel.DateTimeConverter
    Protected Overrides Sub OnRowColChange(ByVal e As System.EventArgs)
        MyBase.OnRowColChange(e)
        If Me.IsToEdit(Col, Row) Then
            Dim ea As New EditPropertyGrid.PropInfoEventArgs(Row)
            RaiseEvent NeedPropInfo(Me, ea)
            If ea.NotInSource Then
                ' Moving to row -1 removes the selection, so no editor opens for a row the handler
                ' rejects.
                Row = -1
                Return
            End If
            pk = ea.PropertyKey
            ' Even rows use the plain style and odd rows the alternate one; row 3 of a real-valued
            ' property uses "Alternate" followed by the REAL_V name, one of the styles registered
            ' in the constructor.
            Dim tag As String = IIf(Row Mod 2 = 0, "", "Alternate")
            SetCellStyle(Row, Col, Styles(tag & UnitMan.UnitClassVarType(pk.UnitClass).ToString))
            ComboList = ea.ComboList
            If CanHistory() Then
                GetHistory()
            End If

            ' The editor opens at once so the user can type without clicking first.
            StartEditing()

        End If
    End Sub
    Protected lastKeyLeft As Boolean
    Protected Overrides Sub OnBeforeEdit(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

        ' A leave key that was cancelled blocks only the next edit, and the flag is reset straight
        ' away.
        e.Cancel = lastKeyLeft
        lastKeyLeft = False
        MyBase.OnBeforeEdit(e)
    End Sub
    Protected Overrides Sub OnAfterEdit(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
        If Not IsToEdit(e.Col, e.Row) Then
            MyBase.OnAfterEdit(e)
            Return
        End If
        Dim str As String = Me(e.Row, e.Col).ToString
        If UnitMan.UnitClassVarType(pk.UnitClass) = VAR_TYPE.DATETIME_V Then
            ' Dates are rewritten as long date text so the cell shows the same "D" format its
            ' style uses.
            str = CDate(dtc.ConvertFromString(str)).ToLongDateString
            Me(e.Row, e.Col) = str
        End If
        If CanHistory() Then
            ' Records the value under the current key, then rebuilds the combo list so the new
            ' entry shows at once.
            phHistory.UpdateItems(pk, str)
            GetHistory()
        End If
        MyBase.OnAfterEdit(e)
        ' Only this column is resized, since ResizeCols is turned off below.
        AutoSizeCol(e.Col)
    End Sub
    Protected Overrides Sub OnValidateEdit(ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs)
        If Not IsToEdit(e.Col, e.Row) Then
            MyBase.OnValidateEdit(e)
            Return
        End If
        ' Checks the editor's text, not the stored cell value; a value that fails to parse under
        ' the row's unit class and unit rejects the edit.
        e.Cancel = (Not (ValidateValue(Editor.Text)))
        MyBase.OnValidateEdit(e)
    End Sub
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' A cancelled leave marks the key handled, which stops the base grid from acting on it.
        lastKeyLeft = Me.HandleLeaveKey(e.KeyCode, e.Shift)
        e.Handled = lastKeyLeft
        MyBase.OnKeyDown(e)
    End Sub
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        If IsToEdit(Col, Row) Then
            StartEditing()
        End If
    End Sub
    ''' <summary>
    ''' Any exception from the conversion means the text is invalid; the parsed value is thrown
    ''' away.
    ''' </summary>
    Protected Overridable Function ValidateValue(ByVal value As String) As Boolean
        Try
            Dim v As New VAL_FORMAT
            UnitMan.ValueFromStringAndUnit(value, pk.UnitClass, pk.Unit, v)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Shift+Tab and Up go toward the top, Tab, Enter and Down toward the bottom, and other keys
    ''' return False. Cancel starts False, so only a handler setting it True makes this return True.
    ''' </summary>
    Protected Overridable Function HandleLeaveKey(ByVal key As System.Windows.Forms.Keys, ByVal shift As Boolean) As Boolean
        Dim e As New CancelEventArgs(False)
        Select Case key
            Case Keys.Tab
                If shift Then
                    'go up
                    OnLeaveOnTop(e)
                Else
                    OnLeaveOnBottom(e)
                End If
            Case Keys.Enter
                OnLeaveOnBottom(e)
            Case Keys.Up
                OnLeaveOnTop(e)
            Case Keys.Down
                OnLeaveOnBottom(e)
        End Select

        HandleLeaveKey = e.Cancel
    End Function
    Protected Overridable Sub OnLeaveOnTop(ByVal e As CancelEventArgs)
        ' Raised only from the first row after the fixed rows.
        If Row = Rows.Fixed Then
            RaiseEvent LeaveOnTop(Me, e)
        End If
    End Sub
    Protected Overridable Sub OnLeaveOnBottom(ByVal e As CancelEventArgs)
        ' Raised only from the last row.
        If Row = Rows.Count - 1 Then
            RaiseEvent LeaveOnBottom(Me, e)
        End If
    End Sub
    ''' <summary>
    ''' Column widths are left alone here; OnAfterEdit sizes the value column itself.
    ''' </summary>
    Public Overrides Sub ResizeCols()
        'do nothing
    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Styles.Add(AlleVia.Common.Streams.VAR_TYPE.INTEGER_V.ToString).DataType = _
            AlleVia.Common.Streams.[Global].GetDataType(VAR_TYPE.INTEGER_V)
        ' Each variable type gets a plain style and one based on the alternate style. Their names
        ' must equal the tag plus the type's name built in OnRowColChange, or the lookup there
        ' finds no style.
        Styles.Add("Alternate" & AlleVia.Common.Streams.VAR_TYPE.INTEGER_V.ToString, Styles.Alternate).DataType = _
            AlleVia.Common.Streams.[Global].GetDataType(VAR_TYPE.INTEGER_V)

        Dim style_datetime As C1.Win.C1FlexGrid.CellStyle
        style_datetime = Styles.Add(AlleVia.Common.Streams.VAR_TYPE.DATETIME_V.ToString)
        style_datetime.DataType = AlleVia.Common.Streams.[Global].GetDataType(VAR_TYPE.DATETIME_V)
        ' "D" shows dates in long date form, which matches the text OnAfterEdit writes back.
        style_datetime.Format = "D"
        Dim style_datetime_al As C1.Win.C1FlexGrid.CellStyle
        style_datetime_al = Styles.Add("Alternate" & AlleVia.Common.Streams.VAR_TYPE.DATETIME_V.ToString, Styles.Alternate)
        style_datetime_al.DataType = AlleVia.Common.Streams.[Global].GetDataType(VAR_TYPE.DATETIME_V)
        style_datetime_al.Format = "D"

        Styles.Add(AlleVia.Common.Streams.VAR_TYPE.REAL_V.ToString).DataType = _
            AlleVia.Common.Streams.[Global].GetDataType(VAR_TYPE.REAL_V)
        Styles.Add("Alternate" & AlleVia.Common.Streams.VAR_TYPE.REAL_V.ToString, Styles.Alternate).DataType = _
            AlleVia.Common.Streams.[Global].GetDataType(VAR_TYPE.REAL_V)
        Styles.Add(AlleVia.Common.Streams.VAR_TYPE.TEXT_V.ToString).DataType = _
            AlleVia.Common.Streams.[Global].GetDataType(VAR_TYPE.TEXT_V)
        Styles.Add("Alternate" & AlleVia.Common.Streams.VAR_TYPE.TEXT_V.ToString, Styles.Alternate).DataType = _
            AlleVia.Common.Streams.[Global].GetDataType(VAR_TYPE.TEXT_V)


    End Sub

End Class
