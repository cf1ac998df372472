' Stand-in for ComponentOne C1Command (C1.Win.C1Command), which no registry serves here: commands kept by a command
' holder and shown through command links on a tool bar (a ToolStrip) or a context menu (a ContextMenuStrip); a click
' on a button or menu item raises its command's Click. Only the members BRIDAVEX Bulk Part Adder uses, written from them.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1Command

    Public Enum VisualStyle
        System
        Office2007Blue
    End Enum

    Public Class ClickEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>An action with a text, an icon and an enabled state, shown by every link that points to it.</summary>
    Public Class C1Command
        Inherits Component
        Private mText As String = ""
        Private mIcon As Icon
        Private mEnabled As Boolean = True

        Public Event Click(ByVal sender As Object, ByVal e As ClickEventArgs)
        ''' <summary>Raised when Text, Icon or Enabled changes, so the links can follow.</summary>
        Friend Event Changed As EventHandler

        Public Property Name() As String = ""

        Public Property Text() As String
            Get
                Return mText
            End Get
            Set(ByVal value As String)
                mText = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Icon() As Icon
            Get
                Return mIcon
            End Get
            Set(ByVal value As Icon)
                mIcon = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return mEnabled
            End Get
            Set(ByVal value As Boolean)
                mEnabled = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Raises Click, unless the command is disabled.</summary>
        Friend Sub Invoke()
            If mEnabled Then RaiseEvent Click(Me, New ClickEventArgs)
        End Sub
    End Class

    ''' <summary>Shows a command on a tool bar or menu, in SortOrder, after a separator when Delimiter is set.</summary>
    Public Class C1CommandLink
        Inherits Component
        Private mCommand As C1Command
        Private mSortOrder As Integer
        Private mDelimiter As Boolean
        Friend Owner As C1CommandLinks
        Friend Item As ToolStripItem

        Public Property Command() As C1Command
            Get
                Return mCommand
            End Get
            Set(ByVal value As C1Command)
                If mCommand IsNot Nothing Then RemoveHandler mCommand.Changed, AddressOf UpdateItem
                mCommand = value
                If mCommand IsNot Nothing Then AddHandler mCommand.Changed, AddressOf UpdateItem
                UpdateItem(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property SortOrder() As Integer
            Get
                Return mSortOrder
            End Get
            Set(ByVal value As Integer)
                mSortOrder = value
                If Owner IsNot Nothing Then Owner.Rebuild()
            End Set
        End Property

        Public Property Delimiter() As Boolean
            Get
                Return mDelimiter
            End Get
            Set(ByVal value As Boolean)
                mDelimiter = value
                If Owner IsNot Nothing Then Owner.Rebuild()
            End Set
        End Property

        ''' <summary>
        ''' Shows the command's text, icon and state on the link's button or menu item. A tool bar button with an
        ''' icon shows only the icon, at the bar's button size, with the text as its tool tip.
        ''' </summary>
        Friend Sub UpdateItem(ByVal sender As Object, ByVal e As EventArgs)
            If Item Is Nothing OrElse mCommand Is Nothing Then Return
            Item.Text = mCommand.Text
            Item.ToolTipText = mCommand.Text
            Item.Enabled = mCommand.Enabled
            Item.Image = If(mCommand.Icon Is Nothing, Nothing, mCommand.Icon.ToBitmap)
            If TypeOf Item Is ToolStripButton Then
                Item.AutoSize = Item.Image Is Nothing
                Item.DisplayStyle = If(Item.Image Is Nothing, ToolStripItemDisplayStyle.Text, ToolStripItemDisplayStyle.Image)
            End If
        End Sub

        Friend Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
            If mCommand IsNot Nothing Then mCommand.Invoke()
        End Sub
    End Class

    ''' <summary>The links of a tool bar or context menu; any change rebuilds the items of its strip.</summary>
    Public Class C1CommandLinks
        Inherits Collection(Of C1CommandLink)
        Private mStrip As ToolStrip

        Friend Sub New(ByVal strip As ToolStrip)
            mStrip = strip
        End Sub

        Public Sub AddRange(ByVal links() As C1CommandLink)
            For Each link As C1CommandLink In links
                Items.Add(link)
                link.Owner = Me
            Next
            Rebuild()
        End Sub

        ''' <summary>One button (tool bar) or menu item (context menu) per link, in SortOrder.</summary>
        Friend Sub Rebuild()
            mStrip.Items.Clear()
            Dim bar As C1ToolBar = TryCast(mStrip, C1ToolBar)
            For Each link As C1CommandLink In Items.OrderBy(Function(l) l.SortOrder)
                If link.Delimiter AndAlso mStrip.Items.Count > 0 Then mStrip.Items.Add(New ToolStripSeparator)
                If bar Is Nothing Then
                    link.Item = New ToolStripMenuItem
                Else
                    link.Item = New ToolStripButton With {.AutoSize = False, .Size = New Size(Math.Max(bar.ButtonWidth, bar.MinButtonSize), bar.MinButtonSize),
                                                          .Alignment = If(bar.ButtonAlign = StringAlignment.Far, ToolStripItemAlignment.Right, ToolStripItemAlignment.Left)}
                End If
                AddHandler link.Item.Click, AddressOf link.Item_Click
                link.UpdateItem(Me, EventArgs.Empty)
                mStrip.Items.Add(link.Item)
            Next
        End Sub
    End Class

    ''' <summary>A tool bar showing its command links as buttons.</summary>
    Public Class C1ToolBar
        Inherits ToolStrip
        Private mLinks As C1CommandLinks
        Private mVisualStyle As VisualStyle

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            mLinks = New C1CommandLinks(Me)
            GripStyle = ToolStripGripStyle.Hidden
            VisualStyleBase = VisualStyle.System
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property CommandLinks() As C1CommandLinks
            Get
                Return mLinks
            End Get
        End Property

        Public Property CommandHolder() As C1CommandHolder
        Public Property ButtonAlign() As StringAlignment = StringAlignment.Near
        Public Property ButtonWidth() As Integer = 24
        Public Property MinButtonSize() As Integer = 22

        ''' <summary>Whether the bar shows a grip to move it by.</summary>
        Public Property Movable() As Boolean
            Get
                Return GripStyle = ToolStripGripStyle.Visible
            End Get
            Set(ByVal value As Boolean)
                GripStyle = If(value, ToolStripGripStyle.Visible, ToolStripGripStyle.Hidden)
            End Set
        End Property

        Public Property VisualStyleBase() As VisualStyle
            Get
                Return mVisualStyle
            End Get
            Set(ByVal value As VisualStyle)
                mVisualStyle = value
                RenderMode = If(value = VisualStyle.System, ToolStripRenderMode.System, ToolStripRenderMode.Professional)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A context menu showing its command links as menu items. It is itself a command, so the holder keeps it.
    ''' </summary>
    Public Class C1ContextMenu
        Inherits C1Command
        Friend ReadOnly Menu As New ContextMenuStrip
        Private mLinks As C1CommandLinks
        Private mVisualStyle As VisualStyle

        Public Sub New()
            mLinks = New C1CommandLinks(Menu)
        End Sub

        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)>
        Public ReadOnly Property CommandLinks() As C1CommandLinks
            Get
                Return mLinks
            End Get
        End Property

        Public Property Font() As Font
            Get
                Return Menu.Font
            End Get
            Set(ByVal value As Font)
                Menu.Font = value
            End Set
        End Property

        Public Property VisualStyleBase() As VisualStyle
            Get
                Return mVisualStyle
            End Get
            Set(ByVal value As VisualStyle)
                mVisualStyle = value
                Menu.RenderMode = If(value = VisualStyle.System, ToolStripRenderMode.System, ToolStripRenderMode.Professional)
            End Set
        End Property
    End Class

    ''' <summary>Keeps the commands of a form and attaches context menus to its controls.</summary>
    Public Class C1CommandHolder
        Inherits Component
        Implements ISupportInitialize

        Public ReadOnly Property Commands() As New Collection(Of C1Command)

        ''' <summary>The form or control the commands belong to.</summary>
        Public Property Owner() As Control

        ''' <summary>Makes menu the context menu of control (shown on a right click).</summary>
        Public Sub SetC1ContextMenu(ByVal control As Control, ByVal menu As C1ContextMenu)
            control.ContextMenuStrip = If(menu Is Nothing, Nothing, menu.Menu)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
