''' <summary>
''' Shows a DXF drawing through native DXFLib.dll calls that load a file, set up a view of a given
''' size, draw it into a device context at an offset and zoom, and close it. LoadFile loads the file
''' and sets up the view. OnPaint draws the view with an overlay of offset and zoom. The wheel
''' zooms, a left drag pans and a middle click resets the zoom. bLoaded gates painting and mouse
''' handling, and DrawDXF renders a file once into a bitmap without using any instance.
''' </summary>
Public Class DxfViewer
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' True only after the native load and view setup both succeeded.
	''' </summary>
	Private bLoaded As Boolean = False
	Private Declare Unicode Function dxfLoadFile Lib "DXFLib.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef strFileName As String) As Boolean
	Private Declare Unicode Function dxfInitView Lib "DXFLib.dll" (ByVal w As Integer, ByVal h As Integer) As Boolean
	Private Declare Unicode Function dxfDrawView Lib "DXFLib.dll" (ByVal dc As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal z As Double) As Boolean
	Private Declare Unicode Sub dxfClose Lib "DXFLib.dll" ()
	Private nZoom As Double = 1
	Private x As Integer
	Private y As Integer
	''' <summary>
	''' Each wheel step multiplies or divides the zoom by this: two steps up from 1 give 2.25.
	''' </summary>
	Private Const nZoomStep As Double = 1.5D
	''' <summary>
	''' Mouse position at the last drag step; pan deltas are measured from it.
	''' </summary>
	Private px As Integer
	Private py As Integer
	Private bPan As Boolean

	Public Sub New()
		MyBase.New()
        InitializeComponent()
        ' Double buffering, with all painting done in OnPaint, avoids flicker when the view is
        ' redrawn on each mouse move.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)
        Me.UpdateStyles()
	End Sub

    ''' <summary>
    ''' Draws at offset 0,0 and zoom 1. Returns Nothing if loading, view setup or drawing fails, or
    ''' if anything throws; on success the caller owns the bitmap.
    ''' </summary>
    Public Shared Function DrawDXF(ByVal strFile As String, ByVal nWidth As Integer, ByVal nHeight As Integer) As System.Drawing.Bitmap
        Try
            If Not dxfLoadFile(strFile) Then
                Return Nothing
            End If
            If Not dxfInitView(nWidth, nHeight) Then
                ' Once a file has been loaded, each failure path closes it before returning.
                dxfClose()
                Return Nothing
            End If
            Dim img As New System.Drawing.Bitmap(nWidth, nHeight, System.Drawing.Imaging.PixelFormat.Format32bppRgb)
            Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(img)
            ' The device context is released before the Graphics is disposed (an unreleased one fails there).
            Dim dc As IntPtr = g.GetHdc()
            Dim bDrawn As Boolean = dxfDrawView(dc, 0, 0, 1)
            g.ReleaseHdc(dc)
            If Not bDrawn Then
                dxfClose()
                g.Dispose()
                img.Dispose()
                Return Nothing
            End If
            dxfClose()
            g.Dispose()
            Return img
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    Public Sub LoadFile(ByVal strFileName As String)
        ' Closes the previous file before loading another.
        If bLoaded Then
            dxfClose()
            bLoaded = False
        End If
        Dim strExt As String = Base.FileServer.GetExtensionName(strFileName).ToUpper
        ' Only a .dxf extension passes, in any letter case; anything else throws, and the previous
        ' file is already closed by then.
        Select Case strExt
            Case "DXF"
            Case Else
                Throw New NotSupportedException(strFileName)
        End Select
        ' The working directory becomes the application's startup folder, so a relative file name
        ' resolves against that folder.
        System.IO.Directory.SetCurrentDirectory(System.Windows.Forms.Application.StartupPath)
        bLoaded = dxfLoadFile(strFileName)
        If bLoaded Then
            ' Each new file starts at offset 0,0 and zoom 1.
            bLoaded = dxfInitView(Me.Width, Me.Height)
            nZoom = 1
            x = 0
            y = 0
            Refresh()
        End If
    End Sub

	Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
		If bLoaded Then
			Dim dc As IntPtr = e.Graphics.GetHdc
			dxfDrawView(dc, x, y, nZoom)
			e.Graphics.ReleaseHdc(dc)
			Using f As New Font("Tahoma", 10)
				' The overlay reads, for example, "[12:-5] 2.25x".
				e.Graphics.DrawString("[" & x & ":" & y & "] " & nZoom & "x", f, Brushes.WhiteSmoke, 0, 0)
			End Using
		End If
	End Sub

	Private Sub DxfViewer_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
		' The view is set up again at the new size, and bLoaded takes the result, so a failed
		' setup stops painting.
		bLoaded = dxfInitView(Me.Width, Me.Height)
		Refresh()
	End Sub

	Private Sub DxfViewer_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Any positive delta zooms in by one step, whatever its size; zero or a negative delta
        ' zooms out.
        If e.Delta > 0 Then
            nZoom *= nZoomStep
        Else
            nZoom /= nZoomStep
        End If
        Refresh()
	End Sub

	Private Sub DxfViewer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
		If bLoaded Then
			Select Case e.Button
				Case System.Windows.Forms.MouseButtons.Left
					' Capture keeps mouse events coming while the drag leaves the control.
					Me.Capture = True
					px = e.X
					py = e.Y
					bPan = True
				Case System.Windows.Forms.MouseButtons.Middle
					' A middle click resets the view and zoom but keeps the x and y offsets.
					dxfInitView(Me.Width, Me.Height)
					nZoom = 1
					Refresh()
			End Select
		End If
	End Sub

	Private Sub DxfViewer_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
		If bLoaded Then
			Select Case e.Button
				Case System.Windows.Forms.MouseButtons.Left
					If bPan Then
						' Adds the movement since the last MouseMove, because px and py advance
						' after each repaint. Moving from (100,50) to (104,47) adds 4 to x and -3
						' to y.
						x += e.X - px
						y += e.Y - py
						Me.Refresh()
						px = e.X
						py = e.Y
					End If
			End Select
		End If
	End Sub

	Private Sub DxfViewer_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
		If bLoaded Then
			Select Case e.Button
				Case System.Windows.Forms.MouseButtons.Left
					' Ending the drag releases the capture taken on MouseDown.
					bPan = False
					Me.Capture = False
			End Select
		End If
	End Sub

End Class
