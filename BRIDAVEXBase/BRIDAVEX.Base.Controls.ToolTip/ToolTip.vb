Namespace BRIDAVEX.Base.Controls.ToolTip

    ''' <summary>A control with a text shown as its tooltip.</summary>
    Public Interface IToolTip
        Property ToolTipText() As String
    End Interface

    ''' <summary>The tooltip the controls of this library share.</summary>
    Friend Class Tips

        Private Shared m_tip As System.Windows.Forms.ToolTip

        ''' <summary>Shows <paramref name="text"/> as the tooltip of <paramref name="ctrl"/> (none when empty).</summary>
        Friend Shared Sub SetToolTip(ByVal ctrl As Control, ByVal text As String)
            If m_tip Is Nothing Then m_tip = New System.Windows.Forms.ToolTip
            m_tip.SetToolTip(ctrl, text)
        End Sub

        ''' <summary>
        ''' Gives a button the image its ImageKey names by its index: Mono draws a button's image from ImageIndex only.
        ''' </summary>
        Friend Shared Sub UseImageKey(ByVal b As ButtonBase)
            If b.ImageList IsNot Nothing AndAlso b.ImageKey <> "" Then b.ImageIndex = b.ImageList.Images.IndexOfKey(b.ImageKey)
        End Sub

    End Class

    ''' <summary>A button with a tooltip.</summary>
    Public Class Button
        Inherits System.Windows.Forms.Button
        Implements IToolTip

        Private m_text As String

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Tips.UseImageKey(Me)
            MyBase.OnPaint(e)
        End Sub

        Public Property ToolTipText() As String Implements IToolTip.ToolTipText
            Get
                Return m_text
            End Get
            Set(ByVal value As String)
                m_text = value
                Tips.SetToolTip(Me, value)
            End Set
        End Property

    End Class

    ''' <summary>A radio button with a tooltip.</summary>
    Public Class RadioButton
        Inherits System.Windows.Forms.RadioButton
        Implements IToolTip

        Private m_text As String

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Tips.UseImageKey(Me)
            MyBase.OnPaint(e)
        End Sub

        Public Property ToolTipText() As String Implements IToolTip.ToolTipText
            Get
                Return m_text
            End Get
            Set(ByVal value As String)
                m_text = value
                Tips.SetToolTip(Me, value)
            End Set
        End Property

    End Class

    ''' <summary>A check box with a tooltip.</summary>
    Public Class CheckBox
        Inherits System.Windows.Forms.CheckBox
        Implements IToolTip

        Private m_text As String

        Public Property ToolTipText() As String Implements IToolTip.ToolTipText
            Get
                Return m_text
            End Get
            Set(ByVal value As String)
                m_text = value
                Tips.SetToolTip(Me, value)
            End Set
        End Property

    End Class

End Namespace
