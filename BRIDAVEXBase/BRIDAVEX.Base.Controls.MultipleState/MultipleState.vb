Imports System.ComponentModel
Imports BRIDAVEX.Base.Controls.ToolTip

Namespace BRIDAVEX.Base.Controls.MultipleState

    ''' <summary>One state of a control: the text, back colour and tooltip it shows in that state.</summary>
    Public Class ControlElement

        Public Property Name() As String
        ''' <summary>The text of the state; Nothing keeps the control's text.</summary>
        Public Property Text() As String
        Public Property BackColor() As Color
        Public Property ToolTipText() As String

    End Class

    ''' <summary>A state of a button or check box, which also shows an image of the control's image list.</summary>
    Public Class ButtonBaseElement
        Inherits ControlElement

        Public Property ImageIndex() As Integer = -1

        Public Sub New(ByVal stateName As String)
            Name = stateName
        End Sub

    End Class

    ''' <summary>The states of a control and the one it shows.</summary>
    Public Class StateSet

        ''' <summary>The state shown.</summary>
        Public stateElement As ControlElement
        Public ReadOnly states As New List(Of ControlElement)

        ''' <summary>Shows <paramref name="el"/> on <paramref name="ctrl"/>.</summary>
        Friend Sub Apply(ByVal ctrl As Control, ByVal el As ControlElement)
            stateElement = el
            If el Is Nothing Then Exit Sub
            If el.Text IsNot Nothing Then ctrl.Text = el.Text
            If Not el.BackColor.IsEmpty Then ctrl.BackColor = el.BackColor
            Tips.SetToolTip(ctrl, el.ToolTipText)
            If TypeOf el Is ButtonBaseElement AndAlso TypeOf ctrl Is ButtonBase Then DirectCast(ctrl, ButtonBase).ImageIndex = DirectCast(el, ButtonBaseElement).ImageIndex
        End Sub

        ''' <summary>The state after the one shown (the first after the last).</summary>
        Friend Function NextState() As ControlElement
            If states.Count = 0 Then Return Nothing
            Return states((states.IndexOf(stateElement) + 1) Mod states.Count)
        End Function

    End Class

    ''' <summary>A button that shows one of its states; with CycleOnClick a click moves to the next one.</summary>
    Public Class Button
        Inherits System.Windows.Forms.Button
        Implements ISupportInitialize

        Public Property CycleOnClick() As Boolean = True
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property multipleState() As New StateSet

        Public Sub SetState(ByVal el As ControlElement)
            multipleState.Apply(Me, el)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            If CycleOnClick Then SetState(multipleState.NextState())
            MyBase.OnClick(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            SetState(If(multipleState.stateElement, multipleState.states.FirstOrDefault()))
        End Sub

    End Class

    ''' <summary>A label that shows one of its states; with CycleOnClick a click moves to the next one.</summary>
    Public Class Label
        Inherits System.Windows.Forms.Label
        Implements ISupportInitialize

        Public Property CycleOnClick() As Boolean = True
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property multipleState() As New StateSet

        Public Sub SetState(ByVal el As ControlElement)
            multipleState.Apply(Me, el)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            If CycleOnClick Then SetState(multipleState.NextState())
            MyBase.OnClick(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            SetState(If(multipleState.stateElement, multipleState.states.FirstOrDefault()))
        End Sub

    End Class

    ''' <summary>A check box whose first state shows it unchecked and second checked.</summary>
    Public Class CheckBox
        Inherits System.Windows.Forms.CheckBox
        Implements ISupportInitialize

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property multipleState() As New StateSet

        Public Sub SetState(ByVal el As ControlElement)
            multipleState.Apply(Me, el)
        End Sub

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            EndInit()
            MyBase.OnCheckedChanged(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            If multipleState.states.Count > If(Checked, 1, 0) Then SetState(multipleState.states(If(Checked, 1, 0)))
        End Sub

    End Class

End Namespace
