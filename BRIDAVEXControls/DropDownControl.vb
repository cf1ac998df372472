' A button paired with a drop-down toggle that opens the control's ContextMenu just below the
' control. The toggle's visibility and enabled state follow DropDownBehavior and whether the
' ContextMenu has items. SetDropDown recomputes that state whenever the behavior or the context
' menu changes, and on load, except between BeginInit and EndInit. Checking the toggle shows the
' menu and starts a thread that passes the menu's handle to Core.WaitFor and then unchecks the
' toggle. Text and ToolTipText are forwarded to the inner button.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports BRIDAVEX.Base
Imports BRIDAVEX.Base.Controls.ToolTip


''' <summary>
'''   Represents an user control that displays an ordinary <see cref="Button" />
'''   control, accompanied by a drop-down button.
''' </summary>
Public Class DropDownControl
Inherits System.Windows.Forms.UserControl
Implements System.ComponentModel.ISupportInitialize
Implements IToolTip

''' <summary>
''' Says what happens to the drop-down toggle when the ContextMenu is missing or has no items.
''' </summary>
Public Enum DropDownBehaviorEnum
    DISABLE_ON_EMPTY_LIST
    HIDE_ON_EMPTY_LIST
End Enum

Public Sub New()
    MyBase.New()
    Me.InitializeComponent()
End Sub

Protected mDropDownBehavior As DropDownBehaviorEnum

''' <summary>
''' True between BeginInit and EndInit, while SetDropDown does nothing; OnLoad or a later change
''' applies the state afterwards.
''' </summary>
Private isInit As Boolean

<DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
Public ReadOnly Property Button() As Base.Controls.ToolTip.Button
    Get
        Return btnButton
    End Get
End Property

<DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
Public ReadOnly Property DropDown() As Base.Controls.ToolTip.CheckBox
    Get
        Return chkDropDown
    End Get
End Property

Public Property DropDownBehavior() As DropDownBehaviorEnum

    Get
        Return mDropDownBehavior
    End Get
    Set(ByVal Value As DropDownBehaviorEnum)
        mDropDownBehavior = Value
        SetDropDown()
    End Set
End Property

''' <summary>
''' With no ContextMenu, HIDE_ON_EMPTY_LIST hides the toggle, while DISABLE_ON_EMPTY_LIST leaves it
''' visible but disabled.
''' </summary>
Protected Sub SetDropDown()
    If Not isInit Then
        ' A missing ContextMenu counts as empty, and OrElse keeps MenuItems from being read on
        ' Nothing.
        Dim bNoItems As Boolean = (ContextMenu Is Nothing) OrElse (ContextMenu.MenuItems.Count = 0)
        Select Case mDropDownBehavior
            Case DropDownBehaviorEnum.DISABLE_ON_EMPTY_LIST
                chkDropDown.Visible = True
                chkDropDown.Enabled = Not bNoItems
            Case DropDownBehaviorEnum.HIDE_ON_EMPTY_LIST
                chkDropDown.Visible = Not bNoItems
                chkDropDown.Enabled = True
        End Select
    End If
End Sub

Protected Overrides Sub OnContextMenuChanged(ByVal e As EventArgs)
    MyBase.OnContextMenuChanged(e)
    SetDropDown()
End Sub

Protected Overrides Sub OnLoad(ByVal e As EventArgs)
    MyBase.OnLoad(e)
    SetDropDown()
End Sub

Private Sub chkDropDown_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkDropDown.CheckedChanged
    ' Only checking opens the menu; the uncheck done by MenuThread raises this event again and
    ' falls through.
    If chkDropDown.Checked Then
        ' The point is in client coordinates, so the menu opens at the control's bottom-left
        ' corner.
        Me.ContextMenu.Show(Me, New Point(0, Me.Height))
        ' A separate thread keeps the wait in MenuThread off the UI thread.
        Dim t As New Threading.Thread(New Threading.ThreadStart(AddressOf MenuThread))
        t.Start()
    End If
End Sub

Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    isInit = True
End Sub

Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    isInit = False
End Sub

''' <summary>
''' Runs on the thread started in chkDropDown_CheckedChanged, not on the UI thread: the menu's handle
''' is read and the toggle unchecked through Invoke, on the UI thread.
''' </summary>
Protected Overridable Sub MenuThread()
    Core.WaitFor(CType(Me.Invoke(New Func(Of IntPtr)(Function() ContextMenu.Handle)), IntPtr), 0)
    ' Unchecking lets the next click check the toggle and open the menu again.
    Me.Invoke(New MethodInvoker(Sub() chkDropDown.Checked = False))
End Sub

Property ToolTipText() As String Implements IToolTip.ToolTipText
    Get
        Return btnButton.ToolTipText
    End Get
    Set(ByVal Value As String)
        btnButton.ToolTipText = Value
    End Set
End Property

''' <summary>
''' The text lives only in the inner button, never in the control itself.
''' </summary>
Public Overrides Property Text() As String
    Get
        Return btnButton.Text
    End Get
    Set(ByVal Value As String)
        btnButton.Text = Value
    End Set
End Property
End Class
