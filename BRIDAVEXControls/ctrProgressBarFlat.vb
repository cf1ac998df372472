' A flat progress control: a coloured strip whose width follows a value clamped between a minimum
' and a maximum, with a centred "value / max" counter over it. The three Protected fields hold the
' shared range state that the value, minimum and maximum setters keep ordered. ProgressSizeChanged
' lays out the strip and counter again whenever the maximum or the control's size changes. The
' colour properties map enums to fixed colours and read them back from the labels' current
' colours, so the counter's colour mode lives in those colours rather than in a field.
Imports BRIDAVEX.Base

Public Class ctrProgressBarFlat

    ''' <summary>
    ''' The setters keep 0 &lt;= iMin &lt;= iValue &lt;= iMax, and each one passes the incoming
    ''' number through CNatural before any other check.
    ''' </summary>
    Protected iValue As Integer = 0
    Protected iMin As Integer = 0
    Protected iMax As Integer = 100

#Region "Property methods"

    Public Overridable Property ProgressValue() As Integer
        Get
            ProgressValue = iValue
        End Get
        Set(ByVal Value As Integer)
            ' Negatives become zero first, then the value is clamped into the range; for example
            ' -5 with range 10 to 100 becomes 0 and then 10.
            Value = CNatural(Value)
            iValue = Value
            If Value < iMin Then iValue = iMin
            If Value > iMax Then iValue = iMax

            lblCounter.Text = " " & iValue & " / " & iMax

            ' An Integer used as a condition is True when nonzero, so the division is skipped when
            ' minimum equals maximum, leaving an empty strip.
            If iMax - iMin Then
                ' Integer division on the value's offset from the minimum, for example Width 320,
                ' value 75, range 50 to 100 gives 160.
                lblProgress.Width = Width * (iValue - iMin) \ (iMax - iMin)
            Else
                lblProgress.Width = 0
            End If

            ' Pumps pending window messages so the new width and text paint even when the caller
            ' updates the bar from a loop on the UI thread.
            System.Windows.Forms.Application.DoEvents()
        End Set
    End Property

    ''' <summary>
    ''' Goes through ProgressValue rather than the fields, so an override of ProgressValue in a
    ''' derived class also serves Value.
    ''' </summary>
    Public Overridable Property Value() As Integer
        Get
            Return ProgressValue
        End Get
        Set(ByVal Value As Integer)
            ProgressValue = Value
        End Set
    End Property

    Public Property Minimum() As Integer
        Get
            Minimum = iMin
        End Get
        Set(ByVal Value As Integer)
            Value = CNatural(Value)
            iMin = Value
            If Value > iMax Then iMin = iMax
            ' Raising the minimum above the current value pulls the value up with it, keeping the
            ' range ordered.
            If iMin > iValue Then iValue = iMin
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Maximum = iMax
        End Get
        Set(ByVal Value As Integer)
            Dim iRequiredLen As Integer = 0
            Dim sngRatio As Double = 1

            Value = CNatural(Value)
            ' Mirrors the Minimum setter: the maximum cannot fall below the minimum, and lowering
            ' it drags the value down with it.
            iMax = Value
            If Value < iMin Then iMax = iMin
            If iMax < iValue Then iValue = iMax

            ' Log10 of zero is negative infinity, so a zero maximum keeps iRequiredLen at 0;
            ' otherwise iRequiredLen is the digit count less one, for example 100 gives 2.
            If iMax Then
                iRequiredLen = CInt(Int(Math.Log10(iMax)))
            End If

            sngRatio = Core.GetScreenRatioX()

            ' Width grows by 12 per digit after the first, plus 4 per digit beyond the fifth, and
            ' is then scaled by the screen ratio: maximum 100 gives 48 + 24 + 0 = 72, and maximum
            ' 100000 gives 48 + 60 + 8 = 116.
            lblCounter.Width = (48 + 12 * iRequiredLen + 4 * CNatural(iRequiredLen - 3)) * sngRatio
            lblCounter.Text = " " & iValue & " / " & iMax

            ' Re-centres the resized counter and recomputes the strip for the new range.
            ProgressSizeChanged()

        End Set
    End Property

    Public Property ShowCounter() As Boolean
        Get
            ShowCounter = lblCounter.Visible
        End Get
        Set(ByVal Value As Boolean)
            lblCounter.Visible = Value
        End Set
    End Property

    Public Property ShowBorder() As Boolean
        Get
            ShowBorder = (pnlBorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle)
        End Get
        Set(ByVal Value As Boolean)
            ' IIf returns Object, which is converted back to BorderStyle on assignment.
            pnlBorder.BorderStyle = IIf(Value, System.Windows.Forms.BorderStyle.FixedSingle, _
                System.Windows.Forms.BorderStyle.None)
        End Set
    End Property

    Public Property ShowBorderOfCounter() As Boolean
        Get
            ShowBorderOfCounter = (lblCounter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle)
        End Get
        Set(ByVal Value As Boolean)
            lblCounter.BorderStyle = IIf(Value, System.Windows.Forms.BorderStyle.FixedSingle, _
                System.Windows.Forms.BorderStyle.None)
        End Set
    End Property

#End Region

#Region "Enumerations"

    Public Enum ProgressColors As Integer
        Red = 0
        Orange = 1
        Yellow = 2
        Green = 3
        Blue = 4
        Violet = 5
        WhiteWave = 6
    End Enum

    Public Enum CounterColors As Integer
        Standard = 0
        Same = 1
        Automatic = 2
        ''' <summary>
        ''' DefaultForeColor shares the value 0 with Standard, so every Select Case here treats it
        ''' exactly as Standard.
        ''' </summary>
        DefaultForeColor = 0
    End Enum

#End Region

    Public Property ProgressColor() As ProgressColors
        Get
            ' Matches by colour name; a colour outside the seven matches no case and reads as Red,
            ' the enum's zero.
            Select Case lblProgress.BackColor.Name
                Case System.Drawing.Color.RosyBrown.Name
                    ProgressColor = ProgressColors.Red
                Case System.Drawing.Color.Wheat.Name
                    ProgressColor = ProgressColors.Orange
                Case System.Drawing.Color.Khaki.Name
                    ProgressColor = ProgressColors.Yellow
                Case System.Drawing.Color.DarkSeaGreen.Name
                    ProgressColor = ProgressColors.Green
                Case System.Drawing.Color.LightSteelBlue.Name
                    ProgressColor = ProgressColors.Blue
                Case System.Drawing.Color.Thistle.Name
                    ProgressColor = ProgressColors.Violet
                Case System.Drawing.Color.WhiteSmoke.Name
                    ProgressColor = ProgressColors.WhiteWave
            End Select
        End Get

        Set(ByVal Value As ProgressColors)
            Select Case Value
                Case ProgressColors.Red
                    lblProgress.BackColor = System.Drawing.Color.RosyBrown
                Case ProgressColors.Orange
                    lblProgress.BackColor = System.Drawing.Color.Wheat
                Case ProgressColors.Yellow
                    lblProgress.BackColor = System.Drawing.Color.Khaki
                Case ProgressColors.Green
                    lblProgress.BackColor = System.Drawing.Color.DarkSeaGreen
                Case ProgressColors.Blue
                    lblProgress.BackColor = System.Drawing.Color.LightSteelBlue
                Case ProgressColors.Violet
                    lblProgress.BackColor = System.Drawing.Color.Thistle
                Case ProgressColors.WhiteWave
                    lblProgress.BackColor = System.Drawing.Color.WhiteSmoke
            End Select

            ' CounterColor derives the mode from the labels' colours, and it is read here after
            ' the strip already has its new colour.
            Select Case CounterColor
                Case CounterColors.Same
                    lblCounter.BackColor = lblProgress.BackColor
                Case CounterColors.Automatic
                    SetCounterColor(Value)
            End Select

        End Set
    End Property

    Public Property CounterColor() As CounterColors
        Get
            ' Control reads as Standard and the strip's colour as Same; any other colour reads as
            ' Automatic.
            CounterColor = CType(IIf(lblCounter.BackColor.Name = System.Drawing.SystemColors.Control.Name, _
                CounterColors.Standard, IIf(lblCounter.BackColor = lblProgress.BackColor, CounterColors.Same, CounterColors.Automatic)), CounterColors)
        End Get
        Set(ByVal Value As CounterColors)
            Select Case Value
                Case CounterColors.Standard
                    lblCounter.BackColor = SystemColors.Control
                Case CounterColors.Same
                    lblCounter.BackColor = lblProgress.BackColor
                Case CounterColors.Automatic
                    ' Passes the strip's colour as the ProgressColor getter reads it back, so an
                    ' unrecognised strip colour is treated as Red.
                    SetCounterColor(ProgressColor)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Keeps the counter centred and the strip proportional whenever the control is resized.
    ''' </summary>
    Protected Sub ctrProgressBarFlat_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Me.SizeChanged
        ProgressSizeChanged()
    End Sub

    ''' <summary>
    ''' Also used in the counter-width formula to zero the extra term for maximums below 100000.
    ''' </summary>
    Protected Function CNatural(ByVal Value As Integer) As Integer
        If Value < 0 Then CNatural = 0 Else CNatural = Value
    End Function

    Protected Overridable Sub ProgressSizeChanged()
        ' "/" divides as Double and the result is rounded to Integer on assignment; for example
        ' Width 200 and counter width 72 give Left 63.
        lblCounter.Left = ((Width - lblCounter.Width) / 2) - 1
        lblCounter.Top = ((Height - lblCounter.Height) / 2) - 1
        ' Same proportional width as in the ProgressValue setter, recomputed because the size or
        ' the range changed.
        If iMax - iMin Then
            lblProgress.Width = Width * (iValue - iMin) \ (iMax - iMin)
        Else
            lblProgress.Width = 0
        End If
    End Sub

    Protected Sub SetCounterColor(ByVal eColor As ProgressColors)
        ' WhiteWave matches no case here, so with it the counter keeps whatever colour it already
        ' had.
        Select Case eColor
            Case ProgressColors.Red
                lblCounter.BackColor = System.Drawing.Color.Tan
            Case ProgressColors.Orange
                lblCounter.BackColor = System.Drawing.Color.PapayaWhip
            Case ProgressColors.Yellow
                lblCounter.BackColor = System.Drawing.Color.LemonChiffon
            Case ProgressColors.Green
                lblCounter.BackColor = System.Drawing.Color.LightGreen
            Case ProgressColors.Blue
                lblCounter.BackColor = System.Drawing.Color.PowderBlue
            Case ProgressColors.Violet
                lblCounter.BackColor = System.Drawing.Color.MistyRose
        End Select
    End Sub

End Class
