' Two writers fill in the steps that ExportTableModel calls: ExportTableTXT writes tab-separated
' lines and ExportTableHTML writes a styled HTML table. Each opens its file in startExport, keeps
' the StreamWriter in sw across the step calls, and closes it in endExport. The base class must
' therefore call startExport first and endExport last. isFirstCol is reset on each line, and the
' HTML writer also tracks bHeader so that cells written after StartLineHeader become th cells.
Imports System.IO.Stream
Imports BRIDAVEX.Base

Public Class ExportTableTXT
    Inherits ExportTableModel
    ''' <summary>
    ''' Created by startExport, used by every later step, and closed by endExport.
    ''' </summary>
    Protected sw As System.IO.StreamWriter
    Protected filePath As String
    ''' <summary>
    ''' Decides whether a tab goes before the next cell, and is reset at the start of every line.
    ''' </summary>
    Protected isFirstCol As Boolean = True
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal encoding As System.Text.Encoding)
        Me.New()
        ' mEncoding is the base-class field. If it is left Nothing, startExport falls back to the
        ' StreamWriter default encoding.
        mEncoding = encoding
    End Sub
    Protected Overrides Sub startExport(ByVal filePath As String)
        Me.filePath = filePath
        ' FileMode.Create replaces an existing file of the same name.
        Dim stream As System.IO.Stream = New FileServer.NewFileStream(filePath, IO.FileMode.Create)
        If mEncoding Is Nothing Then
            sw = New System.IO.StreamWriter(stream)
        Else
            sw = New System.IO.StreamWriter(stream, mEncoding)
        End If
    End Sub
    Protected Overrides Sub startLine()
        isFirstCol = True
    End Sub
    ''' <summary>
    ''' The text writer has no header styling, so the header row is written exactly like a data row.
    ''' </summary>
    Protected Overrides Sub StartLineHeader()
        startLine()
    End Sub
    Protected Overrides Sub writeCell(ByVal text As String)
        ' A tab goes before every cell except the first. For example, cells "a", "b", "c" give the
        ' line a<TAB>b<TAB>c.
        If isFirstCol Then
            isFirstCol = False
        Else
            sw.Write(vbTab)
        End If
        sw.Write(text)
    End Sub
    Protected Overrides Sub endLine()
        ' Only the line terminator is written here, because writeCell emits no newlines.
        sw.WriteLine()
    End Sub
    Protected Overrides Sub endExport()
        sw.Close()
    End Sub
End Class
Public Class ExportTableHTML
    Inherits ExportTableModel

    Protected sw As System.IO.StreamWriter
    Protected filePath As String
    Protected isFirstCol As Boolean = True
    ''' <summary>
    ''' This is True between StartLineHeader and the next startLine, and it selects th over td.
    ''' </summary>
    Private bHeader As Boolean
    Protected Overrides Sub startExport(ByVal filePath As String)
        Me.filePath = filePath
        ' No encoding is passed, so mEncoding is ignored here and StreamWriter's default UTF-8
        ' matches the charset declared in Head.
        sw = New System.IO.StreamWriter(New FileServer.NewFileStream(filePath, IO.FileMode.Create))
        Head("", sw)
    End Sub
    Protected Overrides Sub startLine()
        isFirstCol = True
        ' Clearing the header mode makes data rows produce td cells.
        If bHeader Then
            bHeader = False ' if start table cell after table Header then set "normal cell " again
        End If
        sw.WriteLine("<tr> ")
    End Sub
    Protected Overrides Sub StartLineHeader()
        Me.startLine()
        ' This must be set after startLine, because startLine clears it.
        bHeader = True ' if after "Start Line" header(caption) start
    End Sub
    Protected Overrides Sub writeCell(ByVal text As String)
        ' The text is encoded, so that "<" or "&" in a cell cannot break the page.
        text = System.Net.WebUtility.HtmlEncode(text)
        If bHeader Then
            sw.WriteLine("<th> " & text & " </th>")
        Else
            sw.WriteLine("<td>" & text & "</td>")
        End If
    End Sub
    Protected Overrides Sub endLine()
        ' Each cell already wrote its own line, so only the row is closed here.
        sw.WriteLine("</tr>")
    End Sub


    Protected Overrides Sub endExport()
        ' Closes the table, body and html elements that Head opened.
        sw.WriteLine("</table></body></html>")
        sw.Close()
    End Sub

    ''' <summary>
    ''' Writes the document start: a head with the style sheet, then a body with an H1 and an
    ''' opening table tag that stays open for the rows. caption is inserted as given, and
    ''' startExport passes "".
    ''' </summary>
    Private Sub Head(caption As String, ByRef file As System.IO.StreamWriter)
        Dim strHead As String
        strHead = "<html>"
        strHead += "<meta http-equiv=""content-type"" content=""text/html; charset=UTF-8"" />"
        strHead += "<head><title>" & caption & "</title>" & vbCrLf
        strHead += "<style>" & vbCrLf
        strHead += "body" & vbTab & "{ margin: 2px 10px 0px 10px; padding: 0px 0px 0px 0px; background: #ffffff; " & vbCrLf
        strHead += "color: #000000; font-family: Verdana, Arial, Helvetica, sans-serif, MS UI Gothic; font-size: 70%; width: 100%;}" & vbCrLf
        strHead += "table   { width: 100%; margin-top: .6em; margin-bottom: .3em; font-size: 90%; background-color: #999999; " & vbCrLf
        strHead += "border-width: 1px 1px 0px 0px; border-style: solid; border-color: #999999; }" & vbCrLf
        strHead += "th, td  { border-style: solid; border-width: 0px 0px 1px 1px; border-style: solid; border-color: #999999; padding: 4px 6px; text-align: left; }" & vbCrLf
        strHead += "th" & vbTab & "{ background: #cccccc;vertical-align: bottom;}" & vbCrLf
        strHead += "td" & vbTab & "{background: #ffffff;vertical-align: top;}" & vbCrLf
        strHead += ".tdW    {background : CornSilk; vertical-align: top; width:1%; }" & vbCrLf
        strHead += ".tdC    {background : OrangeRed; vertical-align: top; width:1%; }" & vbCrLf
        strHead += ".tdD    {color=white; background : Black; vertical-align: top; width:1%; }" & vbCrLf
        strHead += "H1{ color=Navy; background: #cccccc;text-align: center;}" & vbCrLf
        strHead += ".tdDat    { vertical-align: top; width:1%; }" & vbCrLf
        strHead += "</style></head>" & vbCrLf
        file.Write(strHead)
        strHead = "<Body> <H1 >" & caption & "</H1>"
        strHead += "<table border=1  cellspacing=0 colls=3  frame=box rules=all>"
        file.WriteLine(strHead)

    End Sub

End Class
