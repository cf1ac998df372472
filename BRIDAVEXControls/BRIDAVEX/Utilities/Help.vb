' Opens the user's guide help file at a topic for a given control, and reports any failure in a
' critical message box instead of letting it escape. Both ShowHelp overloads first check the same
' help path and then pass the topic to the Windows Forms help viewer. One overload takes a numeric
' topic ID and the other takes a topic string.
Imports BRIDAVEX.Controls
Imports System.Windows.Forms

Imports BRIDAVEX.Base
Imports AlleVia.Common

Namespace Global.BRIDAVEX.Utilities
Public Class Help

    ' Install Path for user's guide
    Private sHelpPath As String = FileServer.BuildPath(FileServer.GetSEInstallPath(), "ResDLLs", "0009", "StandardPartsUserGuide.chm")

    'Common Method for using help
    Public Sub ShowHelp(ByVal ctrl As Control, ByVal topicID As Integer)
        Try
            ' Mono's Help.ShowHelp shows nothing, so a missing help file is reported here.
            If Not FileServer.FileExists(sHelpPath) Then Throw New IO.FileNotFoundException(sHelpPath)
            ' The integer topic is passed as text along with HelpNavigator.TopicId, so the viewer
            ' looks the topic up by its numeric ID.
            System.Windows.Forms.Help.ShowHelp(ctrl, sHelpPath, HelpNavigator.TopicId, topicID.ToString())
        Catch ex As Exception
            ' Every failure lands here, including the FileNotFoundException raised above. The
            ' message joins two localized strings, each with a placeholder fallback, and ends with
            ' the help path.
            MsgBox(Singleton(Of LRS).Instance("strHelpIsNotAvailable", "#<strHelpIsNotAvailable>") + ControlChars.NewLine + _
                  Singleton(Of LRS).Instance("strCannotOpen", "#<strCannotOpen>") & " '" & sHelpPath & ".", MsgBoxStyle.Critical, LogMan.strApp)
        End Try
    End Sub

    'Common Method for using help
    Public Sub ShowHelp(ByVal ctrl As Control, ByVal urlTopic As String)
        Try
            ' This is the same existence check as in the topic-ID overload, so a missing file is
            ' reported rather than silently ignored.
            If Not FileServer.FileExists(sHelpPath) Then Throw New IO.FileNotFoundException(sHelpPath)
            ' HelpNavigator.Topic treats urlTopic as a topic name inside the help file, not as a
            ' numeric ID.
            System.Windows.Forms.Help.ShowHelp(ctrl, sHelpPath, HelpNavigator.Topic, urlTopic)
        Catch ex As Exception
            MsgBox(Singleton(Of LRS).Instance("strHelpIsNotAvailable", "#<strHelpIsNotAvailable>") + ControlChars.NewLine + _
                  Singleton(Of LRS).Instance("strCannotOpen", "#<strCannotOpen>") & " '" & sHelpPath & ".", MsgBoxStyle.Critical, LogMan.strApp)
        End Try
    End Sub


#Region " Const "


    ''' <summary>
    ''' These are numeric codes for the program's modules; nothing in this class reads them.
    ''' </summary>
    Public Enum PROJECT_ID
        Administrator = 0
        BulkPartAdder = 1
        PartFinder = 2
        SMAPWizard = 3
        PartEditor = 4
        Installation = 5
    End Enum
#End Region

End Class
End Namespace
