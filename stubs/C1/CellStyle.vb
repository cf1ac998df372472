' Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): CellStyle and CellStyleCollection, with the reader of
' the style-definition strings ("Normal{BackColor:Window;Font:Tahoma, 8.25pt;}<Tab>Fixed{...}") that designers
' pass to New CellStyleCollection and StyleInfo. Written from the callers in BRIDAVEX Bulk Part Adder and Controls.

Namespace C1.Win.C1FlexGrid

    ''' <summary>
    ''' A named set of cell attributes. An attribute that the style does not set comes from the style it is based
    ''' on; the grid then falls back from cell to row to column to the Normal, Alternate or Fixed style.
    ''' </summary>
    Public Class CellStyle
        Private mValues As New Dictionary(Of String, Object)
        Friend BasedOn As CellStyle, Owner As CellStyleCollection

        Friend Sub New(ByVal basedOn As CellStyle)
            Me.BasedOn = basedOn
        End Sub

        Public Property BackColor() As Color
            Get
                Return If(Find("BackColor"), Color.Empty)
            End Get
            Set(ByVal value As Color)
                SetValue("BackColor", value)
            End Set
        End Property

        Public Property ForeColor() As Color
            Get
                Return If(Find("ForeColor"), Color.Empty)
            End Get
            Set(ByVal value As Color)
                SetValue("ForeColor", value)
            End Set
        End Property

        Public Property Font() As Font
            Get
                Return Find("Font")
            End Get
            Set(ByVal value As Font)
                SetValue("Font", value)
            End Set
        End Property

        Public Property TextAlign() As TextAlignEnum
            Get
                Return If(Find("TextAlign"), TextAlignEnum.GeneralCenter)
            End Get
            Set(ByVal value As TextAlignEnum)
                SetValue("TextAlign", value)
            End Set
        End Property

        ''' <summary>
        ''' The type a cell's value is converted to when it is edited; Boolean cells show a check box.
        ''' </summary>
        Public Property DataType() As Type
            Get
                Return Find("DataType")
            End Get
            Set(ByVal value As Type)
                SetValue("DataType", value)
            End Set
        End Property

        ''' <summary>The .NET format string the value is shown with (for example "D" for a long date).</summary>
        Public Property Format() As String
            Get
                Return Find("Format")
            End Get
            Set(ByVal value As String)
                SetValue("Format", value)
            End Set
        End Property

        ''' <summary>
        ''' Choices offered by the cell editor, separated by "|"; a leading "|" lets the user type other text.
        ''' </summary>
        Public Property ComboList() As String
            Get
                Return Find("ComboList")
            End Get
            Set(ByVal value As String)
                SetValue("ComboList", value)
            End Set
        End Property

        ''' <summary>The value this style or the styles it is based on set for an attribute, or Nothing.</summary>
        Friend Function Find(ByVal key As String) As Object
            Dim value As Object = Nothing
            If mValues.TryGetValue(key, value) Then Return value
            If BasedOn IsNot Nothing AndAlso BasedOn IsNot Me Then Return BasedOn.Find(key)
            Return Nothing
        End Function

        Private Sub SetValue(ByVal key As String, ByVal value As Object)
            mValues(key) = value
            If Owner IsNot Nothing AndAlso Owner.Grid IsNot Nothing Then Owner.Grid.Invalidate()
        End Sub

        ''' <summary>
        ''' Applies a definition such as "BackColor:Control;ForeColor:ControlText;TextAlign:LeftCenter;". Entries
        ''' that only change the look of the original grid (Border, ImageAlign, ...) are skipped.
        ''' </summary>
        Friend Sub ParseString(ByVal definition As String)
            For Each entry As KeyValuePair(Of String, String) In SplitDefinition(definition)
                Select Case entry.Key
                    Case "BackColor" : BackColor = CType(New ColorConverter().ConvertFromInvariantString(entry.Value), Color)
                    Case "ForeColor" : ForeColor = CType(New ColorConverter().ConvertFromInvariantString(entry.Value), Color)
                    Case "Font" : Font = CType(New FontConverter().ConvertFromInvariantString(entry.Value), Font)
                    Case "TextAlign" : TextAlign = CType([Enum].Parse(GetType(TextAlignEnum), entry.Value), TextAlignEnum)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Splits "Key:Value;Key:""Quoted;Value"";" into its entries, keeping semicolons inside quotes.
        ''' </summary>
        Friend Shared Function SplitDefinition(ByVal definition As String) As List(Of KeyValuePair(Of String, String))
            Dim entries As New List(Of KeyValuePair(Of String, String))
            Dim part As New System.Text.StringBuilder
            Dim quoted As Boolean = False
            For Each ch As Char In definition & ";"
                If ch = """"c Then quoted = Not quoted
                If ch = ";"c AndAlso Not quoted Then
                    Dim text As String = part.ToString
                    Dim colon As Integer = text.IndexOf(":"c)
                    If colon > 0 Then
                        entries.Add(New KeyValuePair(Of String, String)(text.Substring(0, colon).Trim, text.Substring(colon + 1).Trim.Trim(""""c)))
                    End If
                    part.Length = 0
                Else
                    part.Append(ch)
                End If
            Next
            Return entries
        End Function

        ''' <summary>Splits "Name{definition}&lt;Tab&gt;Name{definition}" into names and definitions.</summary>
        Friend Shared Function SplitBlocks(ByVal info As String) As List(Of KeyValuePair(Of String, String))
            Dim blocks As New List(Of KeyValuePair(Of String, String))
            For Each block As String In info.Split(New Char() {ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                Dim open As Integer = block.IndexOf("{"c)
                Dim close As Integer = block.LastIndexOf("}"c)
                If open > 0 AndAlso close > open Then
                    blocks.Add(New KeyValuePair(Of String, String)(block.Substring(0, open).Trim, block.Substring(open + 1, close - open - 1)))
                End If
            Next
            Return blocks
        End Function
    End Class

    ''' <summary>
    ''' The styles of a grid by name. Normal, Alternate, Fixed, Highlight and EmptyArea are always there.
    ''' </summary>
    Public Class CellStyleCollection
        Private mStyles As New Dictionary(Of String, CellStyle)
        Friend Grid As C1FlexGrid

        ''' <summary>Builds the collection from a style-definition string, as the designer does.</summary>
        Public Sub New(ByVal styleInfo As String)
            Dim normal As CellStyle = Add("Normal")
            Add("Alternate", normal)
            Add("Fixed", normal)
            Fixed.BackColor = SystemColors.Control
            Fixed.ForeColor = SystemColors.ControlText
            Add("Highlight", normal)
            Highlight.BackColor = SystemColors.Highlight
            Highlight.ForeColor = SystemColors.HighlightText
            Add("EmptyArea", normal).BackColor = SystemColors.AppWorkspace
            Parse(styleInfo)
        End Sub

        ''' <summary>The style of that name; Nothing when there is none.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As CellStyle
            Get
                Dim style As CellStyle = Nothing
                mStyles.TryGetValue(name, style)
                Return style
            End Get
        End Property

        Public Function Add(ByVal name As String) As CellStyle
            Return Add(name, Nothing)
        End Function

        ''' <summary>
        ''' Adds a style that takes what it does not set from basedOn; an existing name returns that style.
        ''' </summary>
        Public Function Add(ByVal name As String, ByVal basedOn As CellStyle) As CellStyle
            Dim style As CellStyle = Nothing
            If Not mStyles.TryGetValue(name, style) Then
                style = New CellStyle(basedOn)
                style.Owner = Me
                mStyles.Add(name, style)
            End If
            Return style
        End Function

        Public ReadOnly Property Normal() As CellStyle
            Get
                Return mStyles("Normal")
            End Get
        End Property

        Public ReadOnly Property Alternate() As CellStyle
            Get
                Return mStyles("Alternate")
            End Get
        End Property

        Friend ReadOnly Property Fixed() As CellStyle
            Get
                Return mStyles("Fixed")
            End Get
        End Property

        Friend ReadOnly Property Highlight() As CellStyle
            Get
                Return mStyles("Highlight")
            End Get
        End Property

        Friend ReadOnly Property EmptyArea() As CellStyle
            Get
                Return mStyles("EmptyArea")
            End Get
        End Property

        ''' <summary>Adds or changes the styles a style-definition string names.</summary>
        Friend Sub Parse(ByVal styleInfo As String)
            If String.IsNullOrEmpty(styleInfo) Then Return
            For Each block As KeyValuePair(Of String, String) In CellStyle.SplitBlocks(styleInfo)
                Add(block.Key).ParseString(block.Value)
            Next
        End Sub
    End Class

End Namespace
