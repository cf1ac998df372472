' Stand-in for the CAD system's viewer control: it shows the preview image that a part file keeps (2D), or,
' as it has no 3D view, the file's name on the background (3D).
Namespace BRIDAVEX.Base.Cad

    ''' <summary>The viewer of a part file.</summary>
    Public Class Preview
        Inherits Control

        Private m_filepath As String = ""
        Private m_image As Image

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>The background colour.</summary>
        Public Property BGColor() As Color
            Get
                Return BackColor
            End Get
            Set(ByVal value As Color)
                BackColor = value
            End Set
        End Property

        ''' <summary>True: show the file's preview image (2D); False: the 3D view.</summary>
        Public Property BMPPreviewEnabled() As Boolean

        ''' <summary>The file shown; empty for none.</summary>
        Public Property Filepath() As String
            Get
                Return m_filepath
            End Get
            Set(ByVal value As String)
                m_filepath = If(value, "")
                m_image = Nothing
                If m_filepath.Length > 0 Then m_image = Core.ExtractPreview(m_filepath, 0, 0)
            End Set
        End Property

        ''' <summary>Fits the view to the control.</summary>
        Public Sub Fit()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            If m_filepath.Length = 0 Then Return
            If BMPPreviewEnabled AndAlso m_image IsNot Nothing Then
                Dim scale As Double = Math.Min(ClientSize.Width / m_image.Width, ClientSize.Height / m_image.Height)
                Dim w As Integer = CInt(m_image.Width * scale), h As Integer = CInt(m_image.Height * scale)
                e.Graphics.DrawImage(m_image, (ClientSize.Width - w) \ 2, (ClientSize.Height - h) \ 2, w, h)
            ElseIf Not BMPPreviewEnabled Then
                TextRenderer.DrawText(e.Graphics, "3D: " & IO.Path.GetFileName(m_filepath), Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End If
        End Sub

    End Class

End Namespace
