' A group box that joins the I_VisibilityManageable visibility scheme. Before a change it raises a
' DockChanging event that handlers can cancel and a VisibleChanging event that they cannot, and it
' re-raises the base change notifications as its own events. Each added child's VisibleChanged
' runs ManageVisibility, which hides the box once no child is visible. A child that implements the
' interface can show a hidden box again through VisibleChanging just before the child itself
' changes. Removing a child detaches both hooks.
Imports BRIDAVEX

Namespace Visibility

    Public Class GroupBox
        Implements I_VisibilityManageable

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

#Region "Gestione eventi manuale"

        ''' <summary>
        ''' Every assignment, even one to the current value, raises DockChanging first. A handler
        ''' that sets Cancel to True keeps the old dock, and no DockChanged follows.
        ''' </summary>
        Public Overrides Property Dock() As System.Windows.Forms.DockStyle _
            Implements I_VisibilityManageable.Dock
            Get
                Return MyBase.Dock
            End Get
            Set(ByVal Value As DockStyle)
                Dim e As New I_VisibilityManageable.DockEventArgs(Value, False)
                RaiseEvent DockChanging(Me, e)
                If e.Cancel = False Then MyBase.Dock = Value
            End Set
        End Property

        ''' <summary>
        ''' Shadows rather than overrides, so code that sets Visible through a plain Control
        ''' reference skips VisibleChanging. Only a real change raises it, and it fires before the
        ''' base value moves.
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

        ''' <summary>
        ''' Base handling runs first, then the shadowed VisibleChanged fires for subscribers that
        ''' see this type or the interface.
        ''' </summary>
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
        ''' An empty box counts as having no visible child and is hidden too. Hiding raises this
        ''' box's own VisibleChanging, which a containing GroupBox can react to in the same way.
        ''' </summary>
        Public Sub ManageVisibility() Implements I_VisibilityManageable.ManageVisibility
            For Each o As Control In Me.Controls
                If o.Visible = True Then Exit Sub
            Next
            Me.Visible = False
        End Sub

        ''' <summary>
        ''' The 25 by 25 default is stored unscaled; only values assigned through MinSize are
        ''' scaled.
        ''' </summary>
        Protected minSz As New Size(25, 25)
        Public Property MinSize() As Size Implements I_VisibilityManageable.MinSize
            Get
                Return minSz
            End Get
            Set(ByVal value As Size)
                ' Each side is multiplied by its screen ratio and rounded by CInt. With ratios 1.5
                ' and 1.2, a value of 20 by 20 is stored as 30 by 24.
                minSz = New Size(CInt(value.Width * BRIDAVEX.Base.Core.GetScreenRatioX()), CInt(value.Height * BRIDAVEX.Base.Core.GetScreenRatioY()))
            End Set
        End Property

        Protected Sub ctr_VisibleChanging(ByVal sender As Object, ByVal e As System.EventArgs)
            ' A child of a hidden parent reads as hidden in WinForms. So while the box is hidden,
            ' any hooked child about to change makes the box visible first, and showing a child
            ' brings its box back.
            If Me.Visible = False Then Me.Visible = Not CType(sender, I_VisibilityManageable).Visible
        End Sub

        Protected Sub ctr_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
            ManageVisibility()
        End Sub

        Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
            MyBase.OnControlAdded(e)
            AddHandler e.Control.VisibleChanged, AddressOf Me.ctr_VisibleChanged
            Try
                ' DirectCast throws for children without the interface, and the empty Catch leaves
                ' those children with only the VisibleChanged hook.
                AddHandler DirectCast(e.Control, I_VisibilityManageable).VisibleChanging, AddressOf Me.ctr_VisibleChanging
            Catch ex As Exception
            End Try
        End Sub

        Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
            MyBase.OnControlRemoved(e)
            RemoveHandler e.Control.VisibleChanged, AddressOf Me.ctr_VisibleChanged
            Try
                RemoveHandler DirectCast(e.Control, I_VisibilityManageable).VisibleChanging, AddressOf Me.ctr_VisibleChanging
            Catch ex As Exception
            End Try
        End Sub
    End Class

End Namespace
