' A tab control that joins the I_VisibilityManageable visibility scheme like the group box. Before
' a change it raises a DockChanging event that handlers can cancel and a VisibleChanging event
' that they cannot, and it re-raises the base change notifications as its own events. It attaches
' no handlers to its children. Its ManageVisibility does nothing, so it never hides itself because
' of its pages.
Imports BRIDAVEX

Namespace Visibility

    Public Class TabControl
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
                ' DockChanging fires on every assignment. If a handler sets Cancel to True, Dock
                ' stays unchanged.
                RaiseEvent DockChanging(Me, e)
                If e.Cancel = False Then MyBase.Dock = Value
            End Set
        End Property

        ''' <summary>
        ''' This shadows Control.Visible, so only callers typed as this class or the interface raise
        ''' VisibleChanging.
        ''' </summary>
        Shadows Property Visible() As Boolean _
            Implements I_VisibilityManageable.Visible
            Get
                Return MyBase.Visible
            End Get
            Set(ByVal Value As Boolean)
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

        ''' <summary>
        ''' The body is empty, so calls through the interface leave the control as it is.
        ''' </summary>
        Public Sub ManageVisibility() Implements I_VisibilityManageable.ManageVisibility
        End Sub

        Protected minSz As New Size(25, 25)
        Public Property MinSize() As Size Implements I_VisibilityManageable.MinSize
            Get
                Return minSz
            End Get
            Set(ByVal value As Size)
                ' The value is multiplied by the screen ratios and rounded by CInt, so the getter
                ' returns the scaled size. The 25 by 25 default is not scaled.
                minSz = New Size(CInt(value.Width * BRIDAVEX.Base.Core.GetScreenRatioX()), CInt(value.Height * BRIDAVEX.Base.Core.GetScreenRatioY()))
            End Set
        End Property

    End Class

End Namespace
