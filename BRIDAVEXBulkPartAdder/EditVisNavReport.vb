' Extends the visual-navigation report so that user-defined nodes can be created, found, deleted
' and saved alongside category nodes. Node rows live in the VisualNode table and are looked up by
' code with version 0. Storage of node texts goes through VisNavHelper, keyed by code and
' language. NewUserNode picks a free code, AddUserNode or GetNodeRowByVNC creates its row, and
' SaveUserNodePath or SaveAllUserNodes write the descriptions out.
Imports BRIDAVEX.Document
Imports BRIDAVEX.Base

Public Class EditVisNavReport
    Inherits VisNavReport
    Protected Overrides Function AddNodeRow(ByVal cat As I_Category) As Document.VisNavSet.VisualNodeRow
        ' Categories whose navigation code fails the pattern get no row; otherwise the row is
        ' added under the parent code of that navigation.
        If Not VisNavHelper.VNCRegEx.IsMatch(cat.Navigation) Then Return Nothing
        Dim vnc As String = VisNavHelper.GetNodeParent(cat.Navigation)
        Return AddNodeRow(-1, vnc, GUIDVer.EMPTY.Version.ToInteger, AddNormRow(cat.Norma), Nothing)
    End Function

    Public Function NewUserNode(ByVal vncRoot As String, Optional ByVal bEndCodeOnly As Boolean = False) As String
        Dim i As Integer = 1
        Dim vnc As String = vncRoot
        ' Tries suffixes 1, 2, 3… until the code is free both in the table and in VisNavHelper;
        ' e.g. root "4" with "4.1" taken yields "4.2", and an empty root yields plain "1", "2".
        Do
            vnc = vncRoot
            If vnc.Length > 0 Then
                vnc &= "."
            End If
            vnc &= i.ToString
            If VisualNode.FindByVNCVersion(vnc, 0) Is Nothing AndAlso Not VisNavHelper.NodeExists(vnc) Then
                Exit Do
            End If
            i += 1
        Loop
        ' Returns only the numeric suffix, e.g. "2" rather than "4.2".
        If bEndCodeOnly Then
            Return i.ToString
        End If
        Return vnc
    End Function

    Public Function UserNodeExists(ByVal vnc As String) As Boolean
        ' A node counts as existing if it is in the in-memory table or already stored through
        ' VisNavHelper.
        If HasUserNode(vnc) Then Return True
        If BRIDAVEX.Base.VisNavHelper.NodeExists(vnc) Then Return True
        Return False
    End Function

    Public Function HasUserNode(ByVal vnc As String) As Boolean
        Return Not VisualNode.FindByVNCVersion(vnc, 0) Is Nothing
    End Function

    Public Function AddUserNode(ByVal vnc As String) As Document.VisNavSet.VisualNodeRow
        ' A user node carries no norm and is added with version 0, matching the version used by
        ' every lookup here.
        Return AddNodeRow(-1, vnc, 0, AddNormRow(NORM_ID.NORM_NONE), Nothing)
    End Function

    Public Sub DeleteUserNode(ByVal vnc As String)
        ' A row for the code must exist, since the lookup result is used without a Nothing check.
        VisualNode.FindByVNCVersion(vnc, 0).Delete()
        VisNavHelper.DeleteUserNode(vnc)
    End Sub

    Public Sub SaveAllUserNodes()
        For Each dr In VisualNode
            If VisNavHelper.IsUserNode(dr.VNC) Then
                Dim sDesc As String = ""
                ' Reading LangDesc can throw; the exception is ignored and the empty text falls
                ' back to the node code.
                Try
                    sDesc = dr.LangDesc
                Catch ex As Exception
                End Try
                If Len(sDesc) = 0 Then sDesc = dr.VNC
                BRIDAVEX.Base.VisNavHelper.SaveUserNode(dr.VNC, AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language, sDesc)
            End If
        Next
    End Sub

    Public Sub SaveUserNodePath(ByVal vnc As String)
        If Not VisNavHelper.IsUserNode(vnc) Then Exit Sub
        ' Saves the node and then each ancestor returned by GetNodeParent, stopping when the code
        ' becomes empty.
        Do While Len(vnc) > 0
            Dim dr = VisualNode.FindByVNCVersion(vnc, 0)
            Dim sDesc As String = ""
            Try
                If Not dr Is Nothing Then
                    sDesc = dr.LangDesc
                End If
            Catch ex As Exception
            End Try
            If Len(sDesc) = 0 Then sDesc = vnc
            BRIDAVEX.Base.VisNavHelper.SaveUserNode(vnc, AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language, sDesc)
            ' In a non-default UI language, the text is also written for the default language, but
            ' only when that language has no text yet.
            If AlleVia.Common.Singleton(Of AlleVia.Common.LRS).Instance.Language <> BRIDAVEX.Base.Settings.DefaultLanguage Then
                If Len(BRIDAVEX.Base.VisNavHelper.GetNodeText(vnc, BRIDAVEX.Base.Settings.DefaultLanguage)) = 0 Then
                    BRIDAVEX.Base.VisNavHelper.SaveUserNode(vnc, BRIDAVEX.Base.Settings.DefaultLanguage, sDesc)
                End If
            End If
            vnc = VisNavHelper.GetNodeParent(vnc)
        Loop
    End Sub

    Public Function GetNodeRowByVNC(ByVal vnc As String) As Document.VisNavSet.VisualNodeRow
        Dim dr = VisualNode.FindByVNCVersion(vnc, 0)
        ' Creates a user node row when none exists for the code.
        If dr Is Nothing Then
            dr = AddUserNode(vnc)
        End If
        Return dr
    End Function

    Protected Overrides Sub Fill()
        MyBase.Fill()
    End Sub
End Class
