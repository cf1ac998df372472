Imports System.IO
Imports CADTeam.Common

Namespace BRIDAVEX.Base

    ''' <summary>The file systems a path can be on: a local path, or a URL of a web document library.</summary>
    Public Enum FILE_SYSTEM
        FS_URL = 0
        LOCAL_FS = 0
        FS_CNWEB = 1
        WEB_FS = 1
        FS_BIM360 = 2
    End Enum

    ''' <summary>
    ''' File access for local paths and for URLs of web document libraries (reached through <see cref="wfm"/>):
    ''' path helpers, copies, XML and bitmaps, the rules of valid names, and the file and folder dialogs. A
    ''' library file is worked on in a local copy (GetLocalPath, DownloadForRead/Edit) and uploaded again
    ''' (UploadAfterEdit).
    ''' </summary>
    Partial Public Class FileServer

        ''' <summary>The kind of a file dialog: open one or more files, save a file, or choose a folder.</summary>
        Public Enum BROWSE_STYLE
            Open = 0
            OPEN_FILE = 0
            OpenFileMode = 0
            SINGLE_SELURCE = 0
            Save = 1
            bwFile = 1
            PATH_ONLY_SYS = 2
        End Enum

        ''' <summary>The characters of a valid name part in a language written in Latin letters.</summary>
        Public Const ALLOWED_PATH_PART As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789 _-.,()+"
        ''' <summary>The characters no name part may hold.</summary>
        Public Const FORBIDDEN_PATH_PART As String = "\/:*?""<>|"

        ''' <summary>The web file manager of the document libraries.</summary>
        Public Shared wfm As New WebFileMan
        ''' <summary>The file manager of the managed platform.</summary>
        Public Shared mfm As New ManagedFileMan

#Region " Paths "

        ''' <summary>Joins path parts; the parts of a URL are joined with "/".</summary>
        Public Shared Function BuildPath(ByVal ParamArray parts() As String) As String
            If IsURL(parts(0)) Then Return String.Join("/", parts.Select(Function(p, i) If(i = 0, p.TrimEnd("/"c), TrimSlash(p))))
            Return Path.Combine(parts)
        End Function

        Public Shared Function IsURL(ByVal p As String) As Boolean
            Return p IsNot Nothing AndAlso p.Contains("://")
        End Function

        ''' <summary>The file system of <paramref name="p"/>: local, a BIM 360 library (bim360://) or another web library.</summary>
        Public Shared Function GetFileSystem(ByVal p As String) As FILE_SYSTEM
            If Not IsURL(p) Then Return FILE_SYSTEM.FS_URL
            If p.StartsWith("bim360://", StringComparison.OrdinalIgnoreCase) Then Return FILE_SYSTEM.FS_BIM360
            Return FILE_SYSTEM.FS_CNWEB
        End Function

        ''' <summary>The folder of <paramref name="p"/> (either slash separates).</summary>
        Public Shared Function GetParentFolderName(ByVal p As String) As String
            Dim i As Integer = TrimSlashRight(p).LastIndexOfAny({"\"c, "/"c})
            Return If(i < 0, "", p.Substring(0, i))
        End Function

        Public Shared Function GetFileName(ByVal p As String) As String
            Dim s As String = TrimSlashRight(p)
            Return s.Substring(s.LastIndexOfAny({"\"c, "/"c}) + 1)
        End Function

        ''' <summary>The extension of <paramref name="p"/> without its dot ("" if none).</summary>
        Public Shared Function GetExtensionName(ByVal p As String) As String
            Dim s As String = GetFileName(p)
            Return If(s.Contains("."), s.Substring(s.LastIndexOf("."c) + 1), "")
        End Function

        Public Shared Function GetFileNameWithoutExtension(ByVal p As String) As String
            Dim s As String = GetFileName(p)
            Return If(s.Contains("."), s.Substring(0, s.LastIndexOf("."c)), s)
        End Function

        Public Shared Function AddExtension(ByVal p As String, ByVal ext As String) As String
            Return p & "." & ext.TrimStart("."c)
        End Function

        Public Shared Function ChangeExtension(ByVal p As String, ByVal ext As String) As String
            Dim n As String = GetFileName(p)
            If n.Contains(".") Then p = p.Substring(0, p.Length - n.Length + n.LastIndexOf("."c))
            Return AddExtension(p, ext)
        End Function

        Public Shared Function TrimSlash(ByVal p As String) As String
            Return If(p, "").Trim("\"c, "/"c)
        End Function

        Public Shared Function TrimSlashRight(ByVal p As String) As String
            Return If(p, "").TrimEnd("\"c, "/"c)
        End Function

        ''' <summary>The product's folder for temporary files (made if missing).</summary>
        Public Shared Function GetTempDirectory() As String
            Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BRIDAVEX")).FullName
        End Function

        ''' <summary>The install folder of the CAD system: the setting SEInstallPath, by default the folder CAD of the data folder.</summary>
        Public Shared Function GetSEInstallPath() As String
            Return Settings.GetValue("SEInstallPath", Path.Combine(Settings.DataFolder, "CAD"))
        End Function

        ''' <summary>The path as the user reads it: a URL with its escapes decoded.</summary>
        Public Shared Function GetDisplayPath(ByVal p As String) As String
            Return If(IsURL(p), Uri.UnescapeDataString(p), p)
        End Function

#End Region

#Region " Files "

        Public Shared Function FileExists(ByVal p As String) As Boolean
            If IsURL(p) Then Return wfm.FileExists(New UriPath(p))
            Return File.Exists(p)
        End Function

        Public Shared Function DirectoryExists(ByVal p As String) As Boolean
            If IsURL(p) Then Return wfm.DirectoryExists(New UriPath(p))
            Return Directory.Exists(p)
        End Function

        Public Shared Sub CreateDirIfNotExist(ByVal p As String)
            If IsURL(p) Then wfm.CreateDirectory(New UriPath(p)) Else Directory.CreateDirectory(p)
        End Sub

        ''' <summary>Copies a file; either side may be a library URL. The target's folder is made.</summary>
        Public Shared Sub Copy(ByVal src As String, ByVal dst As String, ByVal bOverwrite As Boolean)
            If Not bOverwrite AndAlso FileExists(dst) Then Throw New IOException(dst)
            If IsURL(dst) Then
                wfm.UploadFile(New UriPath(src), New UriPath(dst))
            ElseIf IsURL(src) Then
                wfm.DownloadFile(New UriPath(src), New UriPath(dst))
            Else
                If GetParentFolderName(dst) <> "" Then Directory.CreateDirectory(GetParentFolderName(dst))
                File.Copy(src, dst, True)
            End If
        End Sub

        ''' <summary>Deletes a file if it is there; <paramref name="bForce"/> deletes a read-only file too.</summary>
        Public Shared Sub DeleteFile(ByVal p As String, ByVal bForce As Boolean)
            If IsURL(p) Then
                wfm.DeleteFile(New UriPath(p))
            ElseIf File.Exists(p) Then
                If bForce Then File.SetAttributes(p, FileAttributes.Normal)
                File.Delete(p)
            End If
        End Sub

        ''' <summary>
        ''' The files in <paramref name="folder"/> (and its subfolders with <paramref name="bRecurse"/>) whose
        ''' extension is one of <paramref name="exts"/> (any case), sorted; full paths, or paths from the folder on.
        ''' </summary>
        Public Shared Function RecurseTree(ByVal folder As String, ByVal bFullPath As Boolean, ByVal bRecurse As Boolean, ByVal ParamArray exts() As String) As String()
            Dim files As IEnumerable(Of String) = Directory.GetFiles(folder, "*", If(bRecurse, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
            files = files.Where(Function(f) exts.Any(Function(x) String.Equals(x, GetExtensionName(f), StringComparison.OrdinalIgnoreCase))).OrderBy(Function(f) f, StringComparer.Ordinal)
            If Not bFullPath Then files = files.Select(Function(f) f.Substring(folder.Length).TrimStart(Path.DirectorySeparatorChar))
            Return files.ToArray()
        End Function

        ''' <summary>Adds to <paramref name="result"/> the files <see cref="RecurseTree(String, Boolean, Boolean, String())"/> finds for the extensions in <paramref name="exts"/>.</summary>
        Public Shared Sub RecurseTree(ByVal folder As String, ByVal bFullPath As Boolean, ByVal bRecurse As Boolean, ByVal result As Collection, ByVal exts As Collection)
            For Each f As String In RecurseTree(folder, bFullPath, bRecurse, exts.Cast(Of Object).Select(Function(x) CStr(x)).ToArray())
                result.Add(f)
            Next
        End Sub

        Public Shared Sub ReadXML(ByVal ds As DataSet, ByVal p As String, ByVal mode As XmlReadMode)
            ds.ReadXml(DownloadForRead(p), mode)
        End Sub

        Public Shared Sub WriteXML(ByVal ds As DataSet, ByVal p As String, ByVal mode As XmlWriteMode)
            ds.WriteXml(GetLocalPath(p), mode)
            UploadAfterEdit(p, True)
        End Sub

        ''' <summary>The image of a file, read so that the file is not kept open.</summary>
        Public Shared Function ReadBitmap(ByVal p As String) As Image
            Using fs As FileStream = File.OpenRead(DownloadForRead(p)), img As Image = Image.FromStream(fs)
                Return New Bitmap(img)
            End Using
        End Function

        Public Shared Sub WriteBitmap(ByVal bmp As Image, ByVal p As String, ByVal format As Imaging.ImageFormat)
            bmp.Save(GetLocalPath(p), format)
            UploadAfterEdit(p, True)
        End Sub

        ''' <summary>A file stream on a path; a library file is written in a local copy and uploaded when closed.</summary>
        Public Class NewFileStream
            Inherits FileStream

            Private m_url As String

            Public Sub New(ByVal p As String, ByVal mode As FileMode)
                MyBase.New(GetLocalPath(p), mode)
                If IsURL(p) Then m_url = p
            End Sub

            Protected Overrides Sub Dispose(ByVal disposing As Boolean)
                MyBase.Dispose(disposing)
                If m_url Is Nothing Then Exit Sub
                Dim url As String = m_url
                m_url = Nothing
                UploadAfterEdit(url, True)
            End Sub

        End Class

#End Region

#Region " Library files "

        ''' <summary>The local file a path is worked on in: the path itself, or the local copy of a library URL.</summary>
        Public Shared Function GetLocalPath(ByVal p As String) As String
            Return If(IsURL(p), ConnectWebFileMan.GetUploadPath(p), p)
        End Function

        ''' <summary>A local file with the content of <paramref name="p"/>, downloaded when it is a library URL.</summary>
        Public Shared Function DownloadForRead(ByVal p As String) As String
            If Not IsURL(p) Then Return p
            Dim local As String = GetLocalPath(p)
            wfm.DownloadFile(New UriPath(p), New UriPath(local))
            Return local
        End Function

        ''' <summary>The local file to edit <paramref name="p"/> in; upload it with UploadAfterEdit.</summary>
        Public Shared Function DownloadForEdit(ByVal p As String) As String
            Return DownloadForRead(p)
        End Function

        ''' <summary>
        ''' Uploads the local copy of a library URL (a local path needs nothing), and deletes the copy with
        ''' <paramref name="bDeleteLocal"/>. The library stand-in keeps no check-out state, so every upload is
        ''' checked in, whatever <paramref name="bCheckIn"/> says.
        ''' </summary>
        Public Shared Sub UploadAfterEdit(ByVal p As String, ByVal bDeleteLocal As Boolean, Optional ByVal bCheckIn As Boolean = True)
            If Not IsURL(p) Then Exit Sub
            Dim local As String = GetLocalPath(p)
            wfm.UploadFile(New UriPath(local), New UriPath(p))
            If bDeleteLocal Then File.Delete(local)
        End Sub

        ''' <summary>Checks a file in to its library. The library stand-in keeps no check-out state: a file copied into it is checked in already.</summary>
        Public Shared Sub CheckIn(ByVal p As String)
        End Sub

#End Region

#Region " Names "

        ''' <summary>
        ''' The index of the first character of <paramref name="s"/> that a file name may not hold, or -1: in a
        ''' language written in Latin letters (<paramref name="lang"/>, or the language of the user interface
        ''' when NULL) only ALLOWED_PATH_PART, otherwise anything but FORBIDDEN_PATH_PART.
        ''' </summary>
        Public Shared Function IsValidPathPart(ByVal s As String, ByVal lang As Language) As Integer
            If lang = Language.NULL Then lang = Singleton(Of LRS).Instance.Language
            For i As Integer = 0 To Len(s) - 1
                If If(LRS.IsLangLatin(lang), ALLOWED_PATH_PART.IndexOf(s(i)) < 0, FORBIDDEN_PATH_PART.IndexOf(s(i)) >= 0) Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Throws an ArgumentException with the reason when <paramref name="s"/> is no valid name part: a character
        ''' <see cref="IsValidPathPart"/> refuses, a space with <paramref name="bNoSpace"/>, or a length outside
        ''' <paramref name="iMinLength"/> to <paramref name="iMaxLength"/> (0: no limit).
        ''' </summary>
        Public Shared Sub ValidatePathPart(ByVal s As String, ByVal lang As Language, ByVal iMaxLength As Integer, ByVal iMinLength As Integer, ByVal bNoSpace As Boolean)
            s = If(s, "")
            Dim i As Integer = IsValidPathPart(s, lang)
            If i < 0 AndAlso bNoSpace Then i = s.IndexOf(" "c)
            If i >= 0 Then Throw New ArgumentException(Singleton(Of LRS).Instance("strInvalidPathChar", "#<strInvalidPathChar>") & ": '" & s(i) & "'")
            If s.Length < iMinLength OrElse (iMaxLength > 0 AndAlso s.Length > iMaxLength) Then
                Throw New ArgumentException(String.Format(Singleton(Of LRS).Instance("strPathPartLength", "#<strPathPartLength>"), iMinLength, If(iMaxLength > 0, iMaxLength.ToString(), "-")))
            End If
        End Sub

        ''' <summary>
        ''' True when each part of the relative or rooted path <paramref name="s"/> is a valid name part of
        ''' <paramref name="iMinLength"/> to <paramref name="iMaxLength"/> characters (0: no limit);
        ''' <paramref name="strFullPath"/> gets the full path.
        ''' </summary>
        Public Shared Function IsValidPath(ByVal s As String, ByVal lang As Language, ByRef strFullPath As String, ByVal iMaxLength As Integer, ByVal iMinLength As Integer) As Boolean
            Dim parts As String() = TrimSlash(s).Split("\"c, "/"c)
            If parts.Length > 0 AndAlso parts(0).Length = 2 AndAlso parts(0)(1) = ":"c Then parts = parts.Skip(1).ToArray()
            Try
                For Each p As String In parts
                    ValidatePathPart(p, lang, iMaxLength, Math.Max(iMinLength, 1), False)
                Next
                strFullPath = Path.GetFullPath(s)
                Return True
            Catch ex As ArgumentException
                Return False
            End Try
        End Function

        ''' <summary>A norm's name as a name part: each forbidden character, and each space unless <paramref name="bKeepSpaces"/>, becomes "_".</summary>
        Public Shared Function PathFromNorm(ByVal strNorm As String, ByVal bKeepSpaces As Boolean) As String
            Dim sb As New System.Text.StringBuilder(If(strNorm, ""))
            For i As Integer = 0 To sb.Length - 1
                If FORBIDDEN_PATH_PART.IndexOf(sb(i)) >= 0 OrElse (sb(i) = " "c AndAlso Not bKeepSpaces) Then sb(i) = "_"c
            Next
            Return sb.ToString()
        End Function

#End Region

#Region " Dialogs "

        ''' <summary>
        ''' Shows a file dialog of <paramref name="style"/>. A folder in <paramref name="strFileName"/> (ending with
        ''' a slash) or <paramref name="strInitialDir"/> is where it starts; on OK <paramref name="strFileName"/>
        ''' gets the chosen file and True is returned. <paramref name="bConfirm"/> makes the open dialog accept
        ''' only existing files and the save dialog ask before replacing one.
        ''' </summary>
        Public Shared Function Browse(ByVal owner As Object, ByRef strFileName As String, ByVal strTitle As String, ByVal style As BROWSE_STYLE, ByVal strFilter As String, ByVal strInitialDir As String, ByVal bConfirm As Boolean, ByVal strDefaultExt As String, Optional ByVal bValidateNames As Boolean = True) As Boolean
            Dim bd As New BrowseDialog
            bd.Title = strTitle
            bd.Filter = strFilter
            bd.FileName = strFileName
            bd.InitialDirectory = strInitialDir
            bd.CheckFileExists = bConfirm
            bd.DefaultExt = strDefaultExt
            bd.ValidateNames = bValidateNames
            If bd.ShowDialog(style, TryCast(owner, IWin32Window)) <> DialogResult.OK Then Return False
            strFileName = bd.FileName
            Return True
        End Function

        ''' <summary>A file or folder dialog; the kind is chosen when it is shown.</summary>
        Public Class BrowseDialog

            Public Title As String = ""
            Public Filter As String = ""
            Public FileName As String = ""
            Public InitialDirectory As String = ""
            Public DefaultExt As String = ""
            Public MultiSelect As Boolean
            Public CheckFileExists As Boolean
            Public ValidateNames As Boolean = True
            ''' <summary>The chosen files (one for the save and folder dialogs; none when cancelled).</summary>
            Public FileNames As String() = {}

            Public Function ShowDialog(ByVal style As BROWSE_STYLE, ByVal owner As IWin32Window) As DialogResult
                Dim start As String = InitialDirectory
                Dim name As String = If(FileName, "")
                If name.EndsWith("\") OrElse name.EndsWith("/") OrElse Directory.Exists(name) Then
                    start = name
                    name = ""
                ElseIf GetParentFolderName(name) <> "" Then
                    start = GetParentFolderName(name)
                    name = GetFileName(name)
                End If
                Dim res As DialogResult
                If style = BROWSE_STYLE.PATH_ONLY_SYS Then
                    Using fbd As New FolderBrowserDialog
                        fbd.Description = Title
                        fbd.SelectedPath = start
                        res = fbd.ShowDialog(owner)
                        If res = DialogResult.OK Then FileNames = {fbd.SelectedPath}
                    End Using
                Else
                    Dim fd As FileDialog
                    If style = BROWSE_STYLE.Save Then
                        fd = New SaveFileDialog With {.OverwritePrompt = CheckFileExists}
                    Else
                        fd = New OpenFileDialog With {.Multiselect = MultiSelect, .CheckFileExists = CheckFileExists}
                    End If
                    Using fd
                        fd.Title = Title
                        If Filter <> "" Then fd.Filter = Filter
                        fd.FileName = name
                        fd.InitialDirectory = start
                        fd.DefaultExt = DefaultExt
                        fd.ValidateNames = ValidateNames
                        res = fd.ShowDialog(owner)
                        If res = DialogResult.OK Then FileNames = fd.FileNames
                    End Using
                End If
                If res = DialogResult.OK Then FileName = FileNames(0)
                Return res
            End Function

        End Class

#End Region

    End Class

End Namespace
