' Extends the Windows Forms list view with settable icon spacing, label editing on demand,
' scrolling an item into view, and an optional highlight frame around each selected item's icon.
' Icon spacing and label editing are sent as native list view messages, but only after
' OnCreateControl has set isCreated. Each WM_PAINT is routed through OnPaint, which runs the
' inherited paint once under the isPainting guard and then draws the frames on top.
Imports BRIDAVEX.Base

Namespace WinWrap

Public Class ListView
Inherits System.Windows.Forms.ListView

    ''' <summary>
    ''' An empty size makes SetIconSpace send -1 instead of a packed width and height.
    ''' </summary>
    Protected mIconSpace As New Size()
    Protected mHideIconSelection As Boolean = True

    ''' <summary>
    ''' Set once the control is created; until then SetIconSpace and EditLabel do nothing.
    ''' </summary>
    Private isCreated As Boolean

    'IDs of Windows messages
    Private Const LVM_FIRST As Integer = &H1000
    Private Const LVM_EDITLABELA As Integer = LVM_FIRST + 23    'MultiByte version of editing list view item 
    Private Const LVM_EDITLABELW As Integer = LVM_FIRST + 118   'WideChar version of editing list view item 

    Private Const LVM_SETICONSPACING As Integer = LVM_FIRST + 53
    Private Const LVM_ENSUREVISIBLE As Integer = LVM_FIRST + 19


    Private Const WM_PAINT As Integer = &HF

    Public Sub New()
    End Sub

    Public Property IconSpace() As Size
        Get
            Return mIconSpace
        End Get
        Set(ByVal Value As Size)
            mIconSpace = Value
            ' Takes effect at once if the control exists; otherwise OnCreateControl applies the
            ' value later.
            SetIconSpace()
        End Set
    End Property

    <ComponentModel.DefaultValue(True)> _
    Public Property HideIconSelection() As Boolean
        Get
            Return mHideIconSelection
        End Get
        Set(ByVal Value As Boolean)
            Dim Changed As Boolean = Value <> mHideIconSelection
            mHideIconSelection = Value
            ' Repaints only on a real change, so the frames appear or vanish at once.
            If Changed Then
                Refresh()
            End If
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
   Public ReadOnly Property ViewedImageList() As ImageList
        Get
            ' Frames are drawn only in the two icon views; any other view returns Nothing, so
            ' DrawIconSelection draws nothing.
            Select Case Me.View
                Case View.LargeIcon
                    Return LargeImageList
                Case View.SmallIcon
                    Return SmallImageList
                Case Else
                    Return Nothing
            End Select

        End Get
    End Property

    Public Sub EnsureVisible(ByVal index As Integer, ByVal isPartialOK As Boolean)
        ' The last argument is -1 when a partly visible item is acceptable and 0 when the item
        ' must be fully shown.
        Call Core.SendMessage(Handle, LVM_ENSUREVISIBLE, index, If(isPartialOK, -1, 0), True)
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        isCreated = True
        ' Applies any spacing that was set before the handle existed.
        SetIconSpace()
    End Sub

    Private isPainting As Boolean

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Under Mono the inherited WM_PAINT handling paints the list and calls OnPaint again.
        If isPainting Then MyBase.OnPaint(e) : Return
        ' A new WM_PAINT goes straight to the base WndProc, bypassing this class's override, which
        ' would route it back into OnPaint.
        Dim m As New Message
        With m
            .HWnd = Me.Handle
            .Msg = WM_PAINT
        End With
        ' While this flag is set, the nested OnPaint call made by the base paint only runs the
        ' base OnPaint.
        isPainting = True
        MyBase.WndProc(m)             'PERFORM inh. form funcionality
        isPainting = False
        DrawIconSelections(e)         'PAINT on top of it
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_PAINT Then
            ' Every WM_PAINT goes through OnPaint so the frames are redrawn after each native
            ' paint. The Graphics made for it is disposed after the paint.
            Using g As Graphics = CreateGraphics()
                ' The clip rectangle is the whole client area, so every selected item is
                ' considered for a frame.
                OnPaint(New PaintEventArgs(g, ClientRectangle))
            End Using
        Else
            MyBase.WndProc(m)    'By default .Net component should handle all other messages
        End If
    End Sub

    Protected Sub DrawIconSelections(ByVal e As PaintEventArgs)
        If Not HideIconSelection Then
            For Each item As Integer In SelectedIndices
                Dim BndsRect As Rectangle = GetItemRect(item, ItemBoundsPortion.Icon)
                ' Items whose icon area lies outside the clip are skipped.
                If BndsRect.IntersectsWith(e.ClipRectangle) Then
                    DrawIconSelection(item, New PaintEventArgs(e.Graphics, BndsRect))
                End If
            Next
        End If
    End Sub

    'Draw icon selection
    Protected Overridable Sub DrawIconSelection(ByVal itemIndex As Integer, ByVal e As PaintEventArgs)
        If ViewedImageList IsNot Nothing Then
            Dim imageSize As Size = ViewedImageList.ImageSize

            ' The frame is centred in the icon bounds. For example, 48x40 bounds with 32x32 images
            ' give an offset of 8 and 4 and a 31x31 rectangle, which covers 32 pixels with a
            ' one-pixel pen.
            e.Graphics.DrawRectangle(SystemPens.Highlight, _
                                     e.ClipRectangle.X + (e.ClipRectangle.Width - imageSize.Width) \ 2, _
                                     e.ClipRectangle.Y + (e.ClipRectangle.Height - imageSize.Height) \ 2, _
                                     imageSize.Width - 1, imageSize.Height - 1)
        End If          'If ViewedImageList IsNot Nothing Then
    End Sub

    Protected Overridable Sub SetIconSpace()
        If isCreated Then
            Dim s As Integer = -1
            If Not mIconSpace.IsEmpty Then
                Dim sz As Size = Core.ScaleSize(mIconSpace)
                ' Height goes in the high word and width in the low word. For example, a scaled
                ' 80x64 size gives 64*65536+80 = 4194384.
                s = sz.Height * &H10000 + sz.Width
            End If
            Core.SendMessage(Handle, LVM_SETICONSPACING, 0, s, True)
        End If
    End Sub

    Public Sub EditLabel()
        If Not isCreated Then
            Exit Sub
        ElseIf SelectedIndices Is Nothing OrElse SelectedIndices.Count = 0 Then
            Exit Sub
        End If

        ' The control gets focus before the edit request is sent.
        Focus()

        Core.SendMessage(Handle, LVM_EDITLABELW, SelectedIndices(0), 0, True)

        ' The same edit request is also built as a Message and passed through this control's
        ' WndProc, which hands every non-paint message to the base.
        Dim m As New Message()
        With m
            .HWnd = Handle
            .Msg = LVM_EDITLABELW
            .WParam = SelectedIndices(0)
            .LParam = 0
        End With
        Call Me.WndProc(m)

    End Sub

End Class
End Namespace
