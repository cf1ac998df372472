Imports System.IO

Namespace CADTeam.Common

    ''' <summary>
    ''' A log file of one name in the temp folder; each WriteLog adds a line with the time and the kind.
    ''' </summary>
    Public Class ErrorLog

        Public Enum LogType
            Info
        End Enum

        Private ReadOnly m_path As String

        Public Sub New(ByVal name As String)
            m_path = Path.Combine(Path.GetTempPath(), name & ".log")
        End Sub

        Public Sub WriteLog(ByVal text As String, ByVal type As LogType)
            File.AppendAllText(m_path, Now.ToString("s") & " " & type.ToString() & ": " & text & vbCrLf)
        End Sub

    End Class

End Namespace
