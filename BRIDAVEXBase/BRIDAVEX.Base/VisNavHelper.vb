Imports System.Text.RegularExpressions
Imports BRIDAVEX.Base.DB
Imports CADTeam.Common

Namespace BRIDAVEX.Base

    ''' <summary>
    ''' The nodes of the visual navigation. A node's code (VNC) is its parent's code, a dot and its end ("A.B.7"
    ''' is node "7" under "A.B", top-level codes have no dot). Nodes whose end is a number are the users' own. The
    ''' texts of nodes (table VisNavNodes, by code and language) and their images (files named by the code in the
    ''' folder VisNav of the standard folder) are changed in memory until AcceptChanges, unless a change is asked
    ''' for at once.
    ''' </summary>
    Public Class VisNavHelper

        ''' <summary>A node code: levels of letters and digits separated by dots.</summary>
        Public Shared ReadOnly VNCRegEx As New Regex("^[A-Za-z0-9]+(\.[A-Za-z0-9]+)*$")

        Private Shared ReadOnly m_Texts As New StagedTexts("VisNavNodes", "vnc", "id_lang", "text")
        ''' <summary>Images to store at AcceptChanges: code to image file ("" to remove the node's image).</summary>
        Private Shared ReadOnly m_Images As New Dictionary(Of String, String)
        Private Shared ReadOnly IMAGE_EXTENSIONS() As String = {"png", "bmp", "jpg", "gif"}

        Public Shared Function IsValidVNC(ByVal vnc As String) As Boolean
            Return vnc IsNot Nothing AndAlso VNCRegEx.IsMatch(vnc)
        End Function

        ''' <summary>True for a node code whose end is a number ("A.B.7", "7").</summary>
        Public Shared Function IsUserNode(ByVal vnc As String) As Boolean
            Return IsValidVNC(vnc) AndAlso GetNodeEnd(vnc).All(AddressOf Char.IsDigit)
        End Function

        ''' <summary>The code of the parent node: "A.B.7" gives "A.B", "A" gives "".</summary>
        Public Shared Function GetNodeParent(ByVal vnc As String) As String
            Dim i As Integer = If(vnc, "").LastIndexOf("."c)
            If i < 0 Then Return ""
            Return vnc.Substring(0, i)
        End Function

        ''' <summary>The end of a node code: "A.B.7" gives "7".</summary>
        Public Shared Function GetNodeEnd(ByVal vnc As String) As String
            Dim s As String = If(vnc, "")
            Return s.Substring(s.LastIndexOf("."c) + 1)
        End Function

        ''' <summary>True when the node has a text, or a category or node sits at it or under it.</summary>
        Public Shared Function NodeExists(ByVal vnc As String) As Boolean
            If m_Texts.Items.Keys.Any(Function(k) k.Item1 = vnc OrElse k.Item1.StartsWith(vnc & ".")) Then Return True
            Return CInt(DBCon.Scalar("SELECT COUNT(*) FROM Categories WHERE navigation = @p0 OR navigation LIKE @p1", vnc, vnc & ".%")) > 0
        End Function

        ''' <summary>The first free end of a user node under <paramref name="parentVNC"/>: "1", "2", ...</summary>
        Public Shared Function NewEndUserNode(ByVal parentVNC As String) As String
            Dim i As Integer = 1
            While NodeExists(If(Len(parentVNC) > 0, parentVNC & ".", "") & CStr(i))
                i += 1
            End While
            Return CStr(i)
        End Function

        ''' <summary>The text of a node in a language; "" when it has none.</summary>
        Public Shared Function GetNodeText(ByVal vnc As String, ByVal lang As Language) As String
            Dim s As String = Nothing
            If m_Texts.Items.TryGetValue(Tuple.Create(vnc, CInt(lang)), s) Then Return s
            Return ""
        End Function

        Public Shared Sub SaveUserNode(ByVal vnc As String, ByVal lang As Language, ByVal text As String)
            m_Texts.Items(Tuple.Create(vnc, CInt(lang))) = text
        End Sub

        ''' <summary>Removes the node's texts in every language and its image.</summary>
        Public Shared Sub DeleteUserNode(ByVal vnc As String)
            For Each k As Tuple(Of String, Integer) In m_Texts.Items.Keys.Where(Function(key) key.Item1 = vnc).ToArray()
                m_Texts.Items.Remove(k)
            Next
            m_Images(vnc) = ""
        End Sub

        Private Shared ReadOnly Property ImageFolder() As String
            Get
                Return FileServer.BuildPath(Settings.StandardFolder, "VisNav")
            End Get
        End Property

        ''' <summary>Where the node's image of type <paramref name="ext"/> ("png") is stored.</summary>
        Public Shared Function GetNodeImagePath(ByVal vnc As String, ByVal ext As String) As String
            Return FileServer.BuildPath(ImageFolder, vnc & "." & ext)
        End Function

        ''' <summary>
        ''' The node's image (one waiting for AcceptChanges first); when it has none, ImageTemplatePath if
        ''' <paramref name="bTemplate"/>, else Nothing.
        ''' </summary>
        Public Shared Function FindNodeImagePath(ByVal vnc As String, ByVal bTemplate As Boolean) As String
            Dim p As String = Nothing
            If Not m_Images.TryGetValue(vnc, p) Then
                p = IMAGE_EXTENSIONS.Select(Function(ext) GetNodeImagePath(vnc, ext)).FirstOrDefault(AddressOf FileServer.FileExists)
            End If
            If Len(p) > 0 Then Return p
            If bTemplate Then Return ImageTemplatePath
            Return Nothing
        End Function

        ''' <summary>A blank image for a node without one (written on first use).</summary>
        Public Shared ReadOnly Property ImageTemplatePath() As String
            Get
                Dim p As String = FileServer.BuildPath(ImageFolder, "_Template.png")
                If Not FileServer.FileExists(p) Then
                    FileServer.CreateDirIfNotExist(ImageFolder)
                    Using bmp As New Bitmap(90, 64), g As Graphics = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        FileServer.WriteBitmap(bmp, p, Imaging.ImageFormat.Png)
                    End Using
                End If
                Return p
            End Get
        End Property

        ''' <summary>
        ''' Makes the image file <paramref name="file"/> the node's image, at once or at AcceptChanges; False when
        ''' it is no image.
        ''' </summary>
        Public Shared Function ChangeImage(ByVal file As String, ByVal vnc As String, ByVal bNow As Boolean) As Boolean
            Try
                FileServer.ReadBitmap(file).Dispose()
            Catch ex As Exception
                Return False
            End Try
            If bNow Then StoreImage(vnc, file) Else m_Images(vnc) = file
            Return True
        End Function

        Private Shared Sub StoreImage(ByVal vnc As String, ByVal file As String)
            Dim target As String = If(file = "", Nothing, GetNodeImagePath(vnc, FileServer.GetExtensionName(file).ToLowerInvariant()))
            If String.Equals(target, file, StringComparison.OrdinalIgnoreCase) Then Return
            For Each ext As String In IMAGE_EXTENSIONS
                FileServer.DeleteFile(GetNodeImagePath(vnc, ext), True)
            Next
            If file = "" Then Return
            FileServer.CreateDirIfNotExist(ImageFolder)
            FileServer.Copy(file, target, True)
        End Sub

        ''' <summary>Lets the user choose an image file; "" when cancelled.</summary>
        Public Shared Function BrowseForVisNavImage(ByVal strFile As String, ByVal owner As Form) As String
            Dim bd As New FileServer.BrowseDialog
            bd.Title = Singleton(Of LRS).Instance("strSelectImage", "Select an image")
            bd.Filter = Singleton(Of LRS).Instance("strImageFiles", "Images") & "|*.png;*.bmp;*.jpg;*.gif"
            bd.FileName = strFile
            bd.CheckFileExists = True
            If bd.ShowDialog(FileServer.BROWSE_STYLE.OpenFileMode, owner) <> DialogResult.OK Then Return ""
            Return bd.FileName
        End Function

        ''' <summary>Writes the changed node texts and images.</summary>
        Public Shared Sub AcceptChanges()
            m_Texts.AcceptChanges()
            For Each kv As KeyValuePair(Of String, String) In m_Images
                StoreImage(kv.Key, kv.Value)
            Next
            m_Images.Clear()
        End Sub

    End Class

End Namespace
