' A navigation control that joins the I_VisibilityManageable visibility scheme. Before a change it
' raises a DockChanging event that handlers can cancel and a VisibleChanging event that they
' cannot, and it re-raises the base change notifications as its own events. ManageVisibility hides
' the control once none of its child controls is visible. No child events are hooked here, so that
' check runs only when other code calls it.
Imports BRIDAVEX

Namespace Visibility

    Public Class VisNavControl
        Implements I_VisibilityManageable

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

#Region "Gestione eventi manuale"

        Public Overrides Property Dock() As System.Windows.Forms.DockStyle _
            Implements I_VisibilityManageable.Dock
            Get
                Return MyBase.Dock
            End Get
            Set(ByVal Value As DockStyle)
                Dim e As New I_VisibilityManageable.DockEventArgs(Value, False)
                ' DockChanging is raised even when the dock is not changing. A handler that sets
                ' Cancel blocks the assignment.
                RaiseEvent DockChanging(Me, e)
                If e.Cancel = False Then MyBase.Dock = Value
            End Set
        End Property

        Shadows Property Visible() As Boolean _
            Implements I_VisibilityManageable.Visible
            Get
                Return MyBase.Visible
            End Get
            Set(ByVal Value As Boolean)
                ' VisibleChanging fires only on a real change and before the base value is set, so
                ' handlers still see the old state.
                If MyBase.Visible <> Value Then
                    RaiseEvent VisibleChanging(Me, New EventArgs())
                End If
                MyBase.Visible = Value
            End Set
        End Property

        Public Shadows Event VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
          Implements I_VisibilityManageable.VisibleChanged
        Public Shadows Event VisibleChanging(ByVal sender As Object, ByVal e As System.EventArgs) _
          Implements I_VisibilityManageable.VisibleChanging
        Public Shadows Event DockChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
          Implements I_VisibilityManageable.DockChanged
        Public Shadows Event DockChanging(ByVal sender As Object, ByVal e As I_VisibilityManageable.DockEventArgs) _
          Implements I_VisibilityManageable.DockChanging

        Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
            MyBase.OnVisibleChanged(e)
            RaiseEvent VisibleChanged(Me, e)
        End Sub
        Protected Overrides Sub OnDockChanged(ByVal e As System.EventArgs)
            MyBase.OnDockChanged(e)
            RaiseEvent DockChanged(Me, e)
        End Sub
#End Region

        Public Sub ManageVisibility() Implements I_VisibilityManageable.ManageVisibility
            ' The loop exits at the first visible child. An empty control, or one whose children
            ' are all hidden, becomes hidden.
            For Each o As Control In Me.Controls
                If o.Visible = True Then Exit Sub
            Next
            Me.Visible = False
        End Sub

        Protected minSz As New Size(25, 25)
        Public Property MinSize() As Size Implements I_VisibilityManageable.MinSize
            Get
                Return minSz
            End Get
            Set(ByVal value As Size)
                ' Each side is scaled by its screen ratio and rounded by CInt. With ratios 1.25
                ' and 1.25, setting 40 by 40 stores 50 by 50.
                minSz = New Size(CInt(value.Width * BRIDAVEX.Base.Core.GetScreenRatioX()), CInt(value.Height * BRIDAVEX.Base.Core.GetScreenRatioY()))
            End Set
        End Property

    End Class

End Namespace
