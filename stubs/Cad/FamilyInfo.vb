' Stand-in for the CAD system's family-of-parts information: the members of a family master, read from the
' family table that the master part file keeps in its stream "FamilyTable" (member path, relative to the
' master's folder, and the member's variables as name=value pairs separated by commas).
Imports System.IO
Imports CADTeam.Common.Streams

Namespace CADTeam.Base.PartInfo

    ''' <summary>The members of a family of parts.</summary>
    Public Class FamilyInfo

        Public Const FAMILY_STREAM As String = "FamilyTable"

        ''' <summary>The state of a member's file.</summary>
        Public Enum FamilyMemberStatusConstants
            ''' <summary>The member file exists and is newer than the master.</summary>
            OK = 0
            ''' <summary>The master changed after the member file was made.</summary>
            OutOfDate = 1
            ''' <summary>The member file does not exist.</summary>
            Missing = 2
        End Enum

        ''' <summary>A member: its file, state and variables.</summary>
        Public Class Member
            Public Path As String
            Public Status As FamilyMemberStatusConstants
            Public ReadOnly Variables As New Dictionary(Of String, String)
        End Class

        Public Members As Member() = New Member() {}

        ''' <summary>The family table of a master part file; no members when it has none.</summary>
        Public Shared Function Read(ByVal master As String) As FamilyInfo
            Dim fi As New FamilyInfo
            Dim folder As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(master))
            Dim list As New List(Of Member)
            For Each kv As KeyValuePair(Of String, String) In StreamFile.ReadTexts(master, FAMILY_STREAM)
                Dim m As New Member
                m.Path = System.IO.Path.Combine(folder, kv.Key)
                For Each pair As String In kv.Value.Split(","c)
                    Dim i As Integer = pair.IndexOf("="c)
                    If i > 0 Then m.Variables(pair.Substring(0, i).Trim()) = pair.Substring(i + 1).Trim()
                Next
                If Not File.Exists(m.Path) Then
                    m.Status = FamilyMemberStatusConstants.Missing
                ElseIf File.GetLastWriteTimeUtc(m.Path) < File.GetLastWriteTimeUtc(master) Then
                    m.Status = FamilyMemberStatusConstants.OutOfDate
                End If
                list.Add(m)
            Next
            fi.Members = list.ToArray()
            Return fi
        End Function

        ''' <summary>Writes the family table of a master: each member's path (relative to the master's folder) and variables.</summary>
        Public Shared Sub Write(ByVal master As String, ByVal members As IEnumerable(Of Member))
            Dim folder As String = System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(master))
            StreamFile.WriteTexts(master, FAMILY_STREAM, members.Select(Function(m) New KeyValuePair(Of String, String)(
                If(System.IO.Path.GetDirectoryName(System.IO.Path.GetFullPath(m.Path)) = folder, System.IO.Path.GetFileName(m.Path), m.Path),
                String.Join(",", m.Variables.Select(Function(v) v.Key & "=" & v.Value)))).ToList())
        End Sub

        ''' <summary>The members as a table: a check box (checked), the member's file name, its state and one column per variable.</summary>
        Public Function ToDataTable() As DataTable
            Dim t As New DataTable("Members")
            t.Columns.Add("Use", GetType(Boolean))
            t.Columns.Add("Member", GetType(String))
            t.Columns.Add("Status", GetType(String))
            For Each m As Member In Members
                For Each k As String In m.Variables.Keys
                    If Not t.Columns.Contains(k) Then t.Columns.Add(k, GetType(String))
                Next
            Next
            For Each m As Member In Members
                Dim r As DataRow = t.Rows.Add(True, System.IO.Path.GetFileName(m.Path), m.Status.ToString())
                For Each kv As KeyValuePair(Of String, String) In m.Variables
                    r(kv.Key) = kv.Value
                Next
            Next
            Return t
        End Function

    End Class

End Namespace
