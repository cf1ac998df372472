' Stand-in for the web document libraries that FileServer reaches (the web library behind ConnectWebFileMan and
' the file managers FileServer.wfm and FileServer.mfm). A library URL "scheme://host/a/b.par" is the file
' host/a/b.par under the folder that the environment variable BRIDAVEX_WEB names (by default BRIDAVEX/Web in the
' user's local application data); a file taken out of the library for work lies under the same path in the
' folder BRIDAVEX/Upload of the temp folder.
Imports System.IO

Namespace BRIDAVEX.Base

    ''' <summary>A path or URL of a document library.</summary>
    Public Class UriPath

        Private ReadOnly m_path As String

        Public Sub New(ByVal path As String)
            m_path = path
        End Sub

        ''' <summary>True when the path is a URL of a library.</summary>
        Friend ReadOnly Property IsURL() As Boolean
            Get
                Return m_path.Contains("://")
            End Get
        End Property

        ''' <summary>The path from the host on: "http://host/a/b.par" gives "host/a/b.par".</summary>
        Friend ReadOnly Property RelativePath() As String
            Get
                Return Uri.UnescapeDataString(m_path.Substring(m_path.IndexOf("://") + 3)).Replace("\", "/").Trim("/"c)
            End Get
        End Property

        ''' <summary>The local file of the path: a local path itself, or the library's file of a URL.</summary>
        Friend ReadOnly Property LocalPath() As String
            Get
                If Not IsURL Then Return m_path
                Dim root As String = Environment.GetEnvironmentVariable("BRIDAVEX_WEB")
                If String.IsNullOrEmpty(root) Then root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "BRIDAVEX", "Web")
                Return Path.Combine(root, RelativePath)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_path
        End Function

    End Class

    ''' <summary>The web library: where a library file is prepared before it is uploaded.</summary>
    Public Class ConnectWebFileMan

        ''' <summary>The local file a library URL is worked on in before it is uploaded (its folder is made).</summary>
        Public Shared Function GetUploadPath(ByVal url As String) As String
            Dim p As String = Path.Combine(Path.GetTempPath(), "BRIDAVEX", "Upload", New UriPath(url).RelativePath)
            Directory.CreateDirectory(Path.GetDirectoryName(p))
            Return p
        End Function

    End Class

    ''' <summary>The web file manager: moves files between this machine and a library.</summary>
    Public Class WebFileMan

        ''' <summary>Copies the file <paramref name="src"/> into the library at <paramref name="dst"/>.</summary>
        Public Sub UploadFile(ByVal src As UriPath, ByVal dst As UriPath)
            Directory.CreateDirectory(Path.GetDirectoryName(dst.LocalPath))
            File.Copy(src.LocalPath, dst.LocalPath, True)
        End Sub

        ''' <summary>Copies the library file <paramref name="src"/> to <paramref name="dst"/>.</summary>
        Public Sub DownloadFile(ByVal src As UriPath, ByVal dst As UriPath)
            If Not File.Exists(src.LocalPath) Then Throw New FileNotFoundException(src.ToString(), src.ToString())
            Directory.CreateDirectory(Path.GetDirectoryName(dst.LocalPath))
            File.Copy(src.LocalPath, dst.LocalPath, True)
        End Sub

        Public Function FileExists(ByVal p As UriPath) As Boolean
            Return File.Exists(p.LocalPath)
        End Function

        Public Function DirectoryExists(ByVal p As UriPath) As Boolean
            Return Directory.Exists(p.LocalPath)
        End Function

        Public Sub CreateDirectory(ByVal p As UriPath)
            Directory.CreateDirectory(p.LocalPath)
        End Sub

        Public Sub DeleteFile(ByVal p As UriPath)
            File.Delete(p.LocalPath)
        End Sub

    End Class

    ''' <summary>
    ''' The file manager of a managed platform, which keeps the identity (UID) of each of its files in the file
    ''' "name.uid" beside it.
    ''' </summary>
    Public Class ManagedFileMan

        ''' <summary>
        ''' Removes the identity of the file <paramref name="p"/>, so that a copy becomes a new document. The
        ''' stand-in keeps no check-out state, so <paramref name="bCheckOut"/> changes nothing.
        ''' </summary>
        Public Sub ClearUID(ByVal p As UriPath, ByVal bCheckOut As Boolean)
            File.Delete(p.LocalPath & ".uid")
        End Sub

    End Class

End Namespace
