Imports System.IO

Namespace BRIDAVEX.Base

    ''' <summary>
    ''' A log: the messages of a run go to its record (a box, a file or the console, as the kind of log has it),
    ''' and the messages that ask for it are also shown in a message box.
    ''' </summary>
    Public MustInherit Class LogMan
        Implements IDisposable

        ''' <summary>
        ''' The outputs of a message or of a log, as bits: 1 the log's record, 2 a message box, 4 the screen
        ''' (console), 8 a file. The modes the files pass with a message: NoLog writes nothing; GUI_FOLLOW_LOG
        ''' writes the record and shows a box only for a critical message while bCriticalMessageBox is set;
        ''' LM_ERROR and ERR_WARN (errors and warnings for the user) and ALL (15) write the record and show a
        ''' box. The modes of a FileLogMan: NoLog, ScreenLog (the console only) and SpecificLog (the file).
        ''' </summary>
        Public Enum LOG_MODE
            NoLog = 0
            GUI_FOLLOW_LOG = 1
            LM_ERROR = 3
            ERR_WARN = 3
            ScreenLog = 4
            SpecificLog = 8
            ALL = 15
            LM_ALL = 15
        End Enum

        ''' <summary>The application's name: the caption of its message boxes.</summary>
        Public Shared strApp As String = Application.ProductName

        ''' <summary>True shows critical messages in a box even when their mode does not ask for one.</summary>
        Public bCriticalMessageBox As Boolean = True

        ''' <summary>Writes one line of the record.</summary>
        Protected MustOverride Sub WriteRecord(ByVal text As String, ByVal style As MsgBoxStyle)

        Public Sub Log(ByVal text As String)
            Log(text, MsgBoxStyle.Information, LOG_MODE.GUI_FOLLOW_LOG, Nothing)
        End Sub

        Public Sub Log(ByVal ex As Exception)
            Log(ex, LOG_MODE.GUI_FOLLOW_LOG)
        End Sub

        Public Sub Log(ByVal ex As Exception, ByVal mode As LOG_MODE)
            Log(ex.Message, MsgBoxStyle.Critical, mode, Nothing)
        End Sub

        ''' <summary>
        ''' Logs <paramref name="text"/> in the outputs <paramref name="mode"/> names; <paramref name="style"/> gives
        ''' the kind of message and the buttons of its box. Returns the button the user chose, or OK.
        ''' </summary>
        Public Overridable Function Log(ByVal text As String, ByVal style As MsgBoxStyle, ByVal mode As LOG_MODE, ByVal title As String) As MsgBoxResult
            If (mode And LOG_MODE.GUI_FOLLOW_LOG) <> 0 Then WriteRecord(text, style)
            Dim critical As Boolean = (style And MsgBoxStyle.Critical) = MsgBoxStyle.Critical
            If (mode And 2) <> 0 OrElse (critical AndAlso bCriticalMessageBox AndAlso mode <> LOG_MODE.NoLog) Then
                Return MsgBox(text, style, If(title, strApp))
            End If
            Return MsgBoxResult.Ok
        End Function

        ''' <summary>Ends the log; <paramref name="bShow"/> shows the record to the user where the log can.</summary>
        Public Overridable Sub CloseLog(ByVal bShow As Boolean)
        End Sub

        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            CloseLog(False)
        End Sub

    End Class

    ''' <summary>A log whose record is a message box for each message.</summary>
    Public Class MessageLogMan
        Inherits LogMan

        Public Sub New(ByVal bCriticalMessageBox As Boolean)
            Me.bCriticalMessageBox = bCriticalMessageBox
        End Sub

        Protected Overrides Sub WriteRecord(ByVal text As String, ByVal style As MsgBoxStyle)
        End Sub

        ''' <summary>Every message that is logged at all is shown in a box.</summary>
        Public Overrides Function Log(ByVal text As String, ByVal style As MsgBoxStyle, ByVal mode As LOG_MODE, ByVal title As String) As MsgBoxResult
            If mode = LOG_MODE.NoLog Then Return MsgBoxResult.Ok
            Return MsgBox(text, style, If(title, strApp))
        End Function

    End Class

    ''' <summary>A log whose record is a rich text box: one line a message, errors in red, warnings in brown.</summary>
    Public Class BoxLogMan
        Inherits LogMan

        Protected rtb As RichTextBox

        Public Sub New(ByVal rtb As RichTextBox)
            Me.rtb = rtb
        End Sub

        Protected Overrides Sub WriteRecord(ByVal text As String, ByVal style As MsgBoxStyle)
            rtb.SelectionStart = rtb.TextLength
            rtb.SelectionColor = If((style And MsgBoxStyle.Critical) = MsgBoxStyle.Critical, Color.Red, If((style And MsgBoxStyle.Exclamation) = MsgBoxStyle.Exclamation, Color.Brown, rtb.ForeColor))
            rtb.AppendText(text & vbCrLf)
            rtb.ScrollToCaret()
        End Sub

    End Class

    ''' <summary>
    ''' A log whose record is a text file (LogMode SpecificLog) or the console (ScreenLog); with NoLog it writes
    ''' nothing. GenerateName names the file, StartLog opens it.
    ''' </summary>
    Public Class FileLogMan
        Inherits LogMan

        Public LogMode As LOG_MODE = LOG_MODE.SpecificLog
        ''' <summary>The log file.</summary>
        Public FileName As String
        Protected sw As StreamWriter

        ''' <summary>Names the file "name.log" in <paramref name="strFolder"/>, with the date and time when asked.</summary>
        Public Sub GenerateName(ByVal strFolder As String, ByVal strName As String, ByVal bIncludeTime As Boolean)
            FileName = Path.Combine(strFolder, strName & If(bIncludeTime, "_" & Now.ToString("yyyyMMdd_HHmmss"), "") & ".log")
        End Sub

        ''' <summary>Opens the file, adding to it or replacing it; <paramref name="bHeader"/> writes the application and time first.</summary>
        Public Sub StartLog(ByVal bAppend As Boolean, ByVal bHeader As Boolean)
            CloseLog(False)
            If (LogMode And LOG_MODE.SpecificLog) <> 0 Then
                Directory.CreateDirectory(Path.GetDirectoryName(FileName))
                sw = New StreamWriter(FileName, bAppend)
                sw.AutoFlush = True
            End If
            If bHeader Then WriteRecord("--- " & strApp & " " & Now.ToString("s"), MsgBoxStyle.Information)
        End Sub

        Protected Overrides Sub WriteRecord(ByVal text As String, ByVal style As MsgBoxStyle)
            If sw IsNot Nothing Then sw.WriteLine(text)
            If (LogMode And LOG_MODE.ScreenLog) <> 0 Then Console.WriteLine(text)
        End Sub

        Public Overrides Sub CloseLog(ByVal bShow As Boolean)
            If sw Is Nothing Then Exit Sub
            sw.Close()
            sw = Nothing
            If bShow Then Process.Start(FileName)
        End Sub

    End Class

    ''' <summary>The base of a part that logs through the log it is given (<see cref="lm"/>).</summary>
    Public Class LogBase

        Public lm As LogMan

        Public Sub Log(ByVal ex As Exception)
            lm.Log(ex)
        End Sub

        Public Function Log(ByVal text As String, ByVal style As MsgBoxStyle, ByVal mode As LogMan.LOG_MODE) As MsgBoxResult
            Return lm.Log(text, style, mode, Nothing)
        End Function

    End Class

    ''' <summary>The log of the parts that have no log of their own to be given.</summary>
    Public Class SharedLogBase

        Public Shared lm As LogMan

    End Class

End Namespace
