Imports System.IO
Imports CADTeam.Common.Streams

Namespace BRIDAVEX.Base

    Partial Public Class Core

        ''' <summary>The name of the stream of a part file that holds its preview image.</summary>
        Public Const PREVIEW_STREAM As String = "Preview"

        ''' <summary>The background colour of part previews.</summary>
        Public Shared PartColor As Color = Color.WhiteSmoke

        ''' <summary>
        ''' The number where the CAD properties start in the list of standard and CAD properties (a setting's
        ''' 1, 2, ...): numbers up to it are standard file properties (FILE_ID), higher ones CAD properties.
        ''' </summary>
        Public Shared Function PropCadStart() As Integer
            Return BRIDAVEX.Document.PropMan.StdProps.Max(Function(f) CInt(f))
        End Function

        ''' <summary>The CAD property of number <paramref name="n"/> of that list.</summary>
        Public Shared Function GetCADID(ByVal n As Integer) As CAD_ID
            Return CType(n - PropCadStart(), CAD_ID)
        End Function

        ''' <summary>
        ''' The preview image kept in a part file, at its own size when <paramref name="width"/> and
        ''' <paramref name="height"/> are 0, else scaled to that size; Nothing when the file has none.
        ''' </summary>
        Public Shared Function ExtractPreview(ByVal path As String, ByVal width As Integer, ByVal height As Integer) As Bitmap
            Dim data As Byte() = StreamFile.ReadStream(path, PREVIEW_STREAM)
            If data Is Nothing Then Return Nothing
            Dim bmp As New Bitmap(New MemoryStream(data))
            If width <= 0 OrElse height <= 0 Then Return bmp
            Return New Bitmap(bmp, width, height)
        End Function

    End Class

End Namespace
