' A contract for panels whose visibility and docking are managed, with events raised before and
' after each change. DockEventArgs carries the proposed DockStyle and inherits a Cancel flag, so a
' DockChanging handler can veto the new dock.
Option Strict On
Imports System.ComponentModel

Public Interface I_VisibilityManageable

    Event VisibleChanging As EventHandler
    Event VisibleChanged As EventHandler

    Class DockEventArgs : Inherits CancelEventArgs

        Protected mDock As DockStyle

        Public Sub New(ByVal dock As DockStyle, ByVal cancel As Boolean)
            MyBase.New(cancel)
            mDock = dock
        End Sub

        Public ReadOnly Property Dock() As DockStyle
            Get
                Return mDock
            End Get
        End Property
    End Class

    Event DockChanging(ByVal sender As Object, ByVal e As DockEventArgs)
    Event DockChanged As EventHandler

    Sub ManageVisibility()

    Property Visible() As Boolean
    Property Dock() As DockStyle
    Property MinSize() As Size

End Interface
