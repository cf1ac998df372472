' Wraps three controls so that each exposes I_VisibilityManageable, with the same members in each
' class. The Dock setter raises a cancellable DockChanging before applying a value. The shadowing
' Visible setter raises VisibleChanging only on a real change, and the base VisibleChanged and
' DockChanged notifications are re-raised as interface events after base handling.
' ManageVisibility hides the control once none of its children is visible, and MinSize stores
' sizes scaled by the screen ratios.
Imports SE.DocSys.Base
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Namespace Visibility
  ''' <summary>
  ''' Inside this namespace the name refers to this class, so the base type is written with its full
  ''' Windows Forms name.
  ''' </summary>
  Public Class ContainerControl
    Inherits System.Windows.Forms.ContainerControl
    Implements I_VisibilityManageable

    Public Sub New()
      MyBase.New()
      InitializeComponent()
      'Aggiungere eventuali inizializzazioni e successivamente alla chiamata a InitializeComponent
    End Sub 'New

    Public Overrides Property Dock() As DockStyle Implements I_VisibilityManageable.Dock
      Get
        Return MyBase.Dock
      End Get
      Set(ByVal Value As DockStyle)
        ' DockChanging handlers can set Cancel on these arguments to keep the current dock;
        ' otherwise the base property receives the new value.
        Dim e As New I_VisibilityManageable.DockEventArgs(Value, False)
        RaiseEvent DockChanging(Me, e)
        If Not e.Cancel Then MyBase.Dock = Value
      End Set
    End Property
    ''' <summary>
    ''' Overloads hides the base Visible, so VisibleChanging fires only for callers that go through
    ''' this type or the interface; a plain Control reference reaches the base property directly.
    ''' </summary>
    Public Overloads Property Visible() As Boolean Implements I_VisibilityManageable.Visible
      Get
        Return MyBase.Visible
      End Get
      Set(ByVal Value As Boolean)
        ' VisibleChanging is raised before the change and only when the value differs; the
        ' assignment itself runs every time.
        If MyBase.Visible <> Value Then
          RaiseEvent VisibleChanging(Me, New System.EventArgs)
        End If
        MyBase.Visible = Value
      End Set
    End Property
    Public Event VisibleChanged As EventHandler Implements I_VisibilityManageable.VisibleChanged
    Public Event VisibleChanging As EventHandler Implements I_VisibilityManageable.VisibleChanging
    Public Event DockChanged As EventHandler Implements I_VisibilityManageable.DockChanged
    Public Event DockChanging As I_VisibilityManageable.DockChangingEventHandler Implements I_VisibilityManageable.DockChanging
    ''' <summary>
    ''' Re-raising after the base call lets interface subscribers see the state the base has already
    ''' applied.
    ''' </summary>
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
      MyBase.OnVisibleChanged(e)
      RaiseEvent VisibleChanged(Me, e)
    End Sub
    Protected Overrides Sub OnDockChanged(ByVal e As EventArgs)
      MyBase.OnDockChanged(e)
      RaiseEvent DockChanged(Me, e)
    End Sub
    ''' <summary>
    ''' Returns on the first visible child; with no children, or with all of them hidden, the
    ''' control hides itself. It never makes itself visible again.
    ''' </summary>
    Public Overridable Sub ManageVisibility() Implements I_VisibilityManageable.ManageVisibility
      For Each C As Control In Controls
        If C.Visible Then Return
      Next
      Visible = False
    End Sub
    ''' <summary>
    ''' The default minimum is kept as is, without screen scaling.
    ''' </summary>
    Protected minSz As New System.Drawing.Size(25, 25)
    Public Property MinSize() As Size Implements I_VisibilityManageable.MinSize
      Get
        Return minSz
      End Get
      Set(ByVal Value As Size)
        ' The given size is multiplied by the horizontal and vertical screen ratios and rounded by
        ' CInt; with an X ratio of 1.5, a width of 100 is stored as 150. The getter returns this
        ' scaled size.
        minSz = New Size(CInt(Value.Width * BRIDAVEX.Base.Core.GetScreenRatioX()), CInt(Value.Height * BRIDAVEX.Base.Core.GetScreenRatioY()))
      End Set
    End Property
  End Class
  ''' <summary>
  ''' The same interface wrapper around the catBookmark control, with members that match
  ''' ContainerControl.
  ''' </summary>
  Public Class CatBookmarks
    Inherits BRIDAVEX.Controls.catBookmark
    Implements I_VisibilityManageable

    Public Sub New()
      MyBase.New()
      InitializeComponent()
      'Aggiungere eventuali inizializzazioni e successivamente alla chiamata a InitializeComponent
    End Sub 'New

    Public Overrides Property Dock() As DockStyle Implements I_VisibilityManageable.Dock
      Get
        Return MyBase.Dock
      End Get
      Set(ByVal Value As DockStyle)
        ' Same cancellable DockChanging step as in ContainerControl.
        Dim e As New I_VisibilityManageable.DockEventArgs(Value, False)
        RaiseEvent DockChanging(Me, e)
        If Not e.Cancel Then MyBase.Dock = Value
      End Set
    End Property
    Overloads Property Visible() As Boolean Implements I_VisibilityManageable.Visible
      Get
        Return MyBase.Visible
      End Get
      Set(ByVal Value As Boolean)
        ' The Changing event fires only on a real change, as in the other wrappers.
        If MyBase.Visible <> Value Then
          RaiseEvent VisibleChanging(Me, New System.EventArgs)
        End If
        MyBase.Visible = Value
      End Set
    End Property
    Public Event VisibleChanged As EventHandler Implements I_VisibilityManageable.VisibleChanged
    Public Event VisibleChanging As EventHandler Implements I_VisibilityManageable.VisibleChanging
    Public Event DockChanged As EventHandler Implements I_VisibilityManageable.DockChanged
    Public Event DockChanging As I_VisibilityManageable.DockChangingEventHandler Implements I_VisibilityManageable.DockChanging
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
      MyBase.OnVisibleChanged(e)
      RaiseEvent VisibleChanged(Me, e)
    End Sub
    Protected Overrides Sub OnDockChanged(ByVal e As EventArgs)
      MyBase.OnDockChanged(e)
      RaiseEvent DockChanged(Me, e)
    End Sub
    ''' <summary>
    ''' Same rule of hiding when no child is visible, but not Overridable here, so a subclass cannot
    ''' replace it the way SwitchContainer does for ContainerControl.
    ''' </summary>
    Public Sub ManageVisibility() Implements I_VisibilityManageable.ManageVisibility
      For Each C As Control In Controls
        If C.Visible Then Return
      Next
      Visible = False
    End Sub
    Protected minSz As New System.Drawing.Size(25, 25)
    Public Property MinSize() As Size Implements I_VisibilityManageable.MinSize
      Get
        Return minSz
      End Get
      Set(ByVal Value As Size)
        ' Same screen-ratio scaling as ContainerControl.MinSize, with the same default.
        minSz = New Size(CInt(Value.Width * BRIDAVEX.Base.Core.GetScreenRatioX()), CInt(Value.Height * BRIDAVEX.Base.Core.GetScreenRatioY()))
      End Set
    End Property
  End Class
  ''' <summary>
  ''' Same wrapper around BRIDAVEX.Controls.CatViewer. Inside this namespace, the name CatViewer
  ''' resolves to this class.
  ''' </summary>
  Public Class CatViewer
    Inherits BRIDAVEX.Controls.CatViewer
    Implements I_VisibilityManageable

    Public Sub New()
      MyBase.New()
      InitializeComponent()
      'Aggiungere eventuali inizializzazioni e successivamente alla chiamata a InitializeComponent
    End Sub 'New

    Public Overrides Property Dock() As DockStyle Implements I_VisibilityManageable.Dock
      Get
        Return MyBase.Dock
      End Get
      Set(ByVal Value As DockStyle)
        Dim e As New I_VisibilityManageable.DockEventArgs(Value, False)
        RaiseEvent DockChanging(Me, e)
        ' Same cancellable dock change as the other wrappers.
        If Not e.Cancel Then MyBase.Dock = Value
      End Set
    End Property
    Overloads Property Visible() As Boolean Implements I_VisibilityManageable.Visible
      Get
        Return MyBase.Visible
      End Get
      Set(ByVal Value As Boolean)
        ' VisibleChanging is raised only when the value actually differs.
        If MyBase.Visible <> Value Then
          RaiseEvent VisibleChanging(Me, New System.EventArgs)
        End If
        MyBase.Visible = Value
      End Set
    End Property
    Public Event VisibleChanged As EventHandler Implements I_VisibilityManageable.VisibleChanged
    Public Event VisibleChanging As EventHandler Implements I_VisibilityManageable.VisibleChanging
    Public Event DockChanged As EventHandler Implements I_VisibilityManageable.DockChanged
    Public Event DockChanging As I_VisibilityManageable.DockChangingEventHandler Implements I_VisibilityManageable.DockChanging
    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
      MyBase.OnVisibleChanged(e)
      RaiseEvent VisibleChanged(Me, e)
    End Sub
    Protected Overrides Sub OnDockChanged(ByVal e As EventArgs)
      MyBase.OnDockChanged(e)
      RaiseEvent DockChanged(Me, e)
    End Sub
    ''' <summary>
    ''' Not Overridable here either; it hides the viewer once every child is hidden.
    ''' </summary>
    Public Sub ManageVisibility() Implements I_VisibilityManageable.ManageVisibility
      For Each C As Control In Controls
        If C.Visible Then Return
      Next
      Visible = False
    End Sub
    Protected minSz As New System.Drawing.Size(25, 25)
    Public Property MinSize() As Size Implements I_VisibilityManageable.MinSize
      Get
        Return minSz
      End Get
      Set(ByVal Value As Size)
        ' Same screen-ratio scaling as the other wrappers; the getter returns the scaled size.
        minSz = New Size(CInt(Value.Width * BRIDAVEX.Base.Core.GetScreenRatioX()), CInt(Value.Height * BRIDAVEX.Base.Core.GetScreenRatioY()))
      End Set
    End Property
  End Class
End Namespace
