' Shows one child control at a time, filling the container, and can mirror the selection to an
' attached I_Switch, which can also request changes through its ControlChanged event. Every
' selection path ends in OnControlChanged: the SelectedControl and SelectedControlName setters,
' adding and removing controls, and the switch event. OnControlChanged hides the old child, docks
' and shows the new one, and raises ControlChanged. The name lookup table is rebuilt only in
' EndInit, so lookups by name work after designer initialization completes.
Imports System.ComponentModel
Imports System.Windows.Forms
Public Class SwitchContainer
  Inherits BRIDAVEX.Controls.Visibility.ContainerControl
  Implements ISupportInitialize

  Protected ctrNames As New Hashtable
  Public Event ControlChanged As EventHandler

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

  Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
    MyBase.OnControlAdded(e)
    ' A newly added control becomes the selection at once, so the last child added is the one
    ' shown.
    If sw IsNot Nothing Then sw.AddControl(e.Control)
    OnControlChanged(e.Control)
  End Sub
  Protected Overrides Sub OnControlRemoved(e As ControlEventArgs)
    MyBase.OnControlRemoved(e)
    If sw IsNot Nothing Then sw.RemoveControl(e.Control)
    ' When the shown child is removed, the child now at its old index replaces it, or the previous
    ' one if it was last; removing index 2 of three leaves Count 2, so index 1 is shown.
    If selCtr Is e.Control Then
      Dim i As Integer = selCtrIdx
      If i >= Controls.Count Then i = i - 1
      If i >= 0 Then
        OnControlChanged(Controls(i))
      End If
    Else
      ' Removing another child can shift positions, so the stored index of the selection is
      ' refreshed.
      selCtrIdx = Controls.IndexOf(selCtr)
    End If
  End Sub
  Protected selCtr As Control, selCtrIdx As Integer = -1
  Public Property SelectedControl() As Control
    Get
      Return selCtr
    End Get
    Set(ByVal value As Control)
      If value IsNot Nothing AndAlso Controls.Contains(value) Then OnControlChanged(value)
    End Set
  End Property
  <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
  <System.ComponentModel.Browsable(False)>
  Public Property SelectedControlName() As String
    Get
      If selCtr Is Nothing Then
        Return ""
      Else
        Return selCtr.Name
      End If
    End Get
    Set(ByVal value As String)
      ' Null or unknown names are ignored; the table holds only the controls present at EndInit,
      ' and a repeated name keeps the last control with that name.
      If value Is Nothing OrElse Not ctrNames.Contains(value) Then Exit Property
      OnControlChanged(DirectCast(ctrNames(value), Control))
    End Set
  End Property

  Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    'reset della tabella ctrNames
    ctrNames.Clear()
  End Sub
  Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    'creazione della tabella ctrNames
    For Each C As Control In Controls
      ctrNames(C.Name) = C
    Next
  End Sub

  Protected WithEvents sw As I_Switch

  Public Property [Switch]() As I_Switch
    Get
      Return sw
    End Get
    Set(ByVal value As I_Switch)
      ' The outgoing switch is reset with Init before it is dropped; the new one gets Init, every
      ' current child and the current selection before it is stored, so sw is assigned only once
      ' it is in sync.
      If sw IsNot Nothing Then sw.Init()
      If value IsNot Nothing Then
        value.Init()
        For Each c As Control In Controls
          value.AddControl(c)
        Next
        value.SwitchTo(selCtr)
      End If
      sw = value
    End Set
  End Property
  'deve sempre essere visibile?
  Overrides Sub ManageVisibility()
  End Sub

  ''' <summary>
  ''' Walks up the parent chain from ctr and returns the first control whose parent casts to
  ''' SwitchContainer; a failed cast throws, and the catch moves one level up.
  ''' </summary>
  Public Shared Function FindSwitchedControl(ByVal ctr As Control) As Control
    Dim res As Control
    Do While ctr IsNot Nothing
      Try
        Dim sw = DirectCast(ctr.Parent, SwitchContainer)
        res = ctr
        Exit Do
      Catch ex As Exception
        ctr = ctr.Parent
      End Try
    Loop
    Return res
  End Function

  Protected Overridable Sub OnControlChanged(ByVal ctr As Control) Handles sw.ControlChanged
    If sw IsNot Nothing Then sw.SwitchTo(ctr)
    If selCtr IsNot ctr Then
      If selCtr IsNot Nothing Then
        SetVisible(selCtr, False)
      End If
      selCtr = ctr
      selCtrIdx = Controls.IndexOf(ctr)
      ' Forcing Fill keeps the single visible child covering the whole container.
      ctr.Dock = DockStyle.Fill
      SetVisible(ctr, True)
      RaiseEvent ControlChanged(Me, New System.EventArgs())
    End If
  End Sub
  Protected Shared Sub SetVisible(ByVal ctr As Control, ByVal visible As Boolean)
    Try
      ' Setting Visible through the interface raises VisibleChanging on wrappers that shadow
      ' Visible; controls without the interface fail the cast and get the plain Control.Visible.
      DirectCast(ctr, I_VisibilityManageable).Visible = visible
    Catch ex As Exception
      ctr.Visible = visible
    End Try
  End Sub

End Class
