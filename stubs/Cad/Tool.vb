' The CAD stand-in's tool that makes part files (OLE compound files with a blank preview image and the
' properties given) and family masters with their members:
'   Cad.exe newpart <file> [Name=Value]...
'   Cad.exe newfamily <master> <member>:<Variable>=<Value>[,<Variable>=<Value>]... ...
' A Name is a standard file property (Title, Author...), a CAD property (Material, Revision...) or else a
' custom property. Variable values are in the CAD system's units (metre, radian).
Imports System.Drawing.Imaging
Imports System.IO
Imports CADTeam.Common.Streams
Imports CADTeam.Base.PartInfo
Imports BRIDAVEX.Document

Namespace BRIDAVEX.Base.Cad

    Public Module Tool

        Public Function Main(ByVal args As String()) As Integer
            If args.Length >= 2 AndAlso args(0) = "newpart" Then
                NewPart(args(1), args.Skip(2))
            ElseIf args.Length >= 3 AndAlso args(0) = "newfamily" Then
                NewPart(args(1), {})
                Dim members As New List(Of FamilyInfo.Member)
                For Each spec As String In args.Skip(2)
                    Dim m As New FamilyInfo.Member
                    Dim i As Integer = spec.IndexOf(":"c)
                    m.Path = If(i < 0, spec, spec.Substring(0, i))
                    If i >= 0 Then
                        For Each pair As String In spec.Substring(i + 1).Split(","c)
                            Dim j As Integer = pair.IndexOf("="c)
                            m.Variables(pair.Substring(0, j)) = pair.Substring(j + 1)
                        Next
                    End If
                    members.Add(m)
                Next
                FamilyInfo.Write(args(1), members)
                ' Members are made after the master, so they are up to date.
                For Each m As FamilyInfo.Member In members
                    NewPart(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(args(1))), m.Path), {"Title=" & Path.GetFileNameWithoutExtension(m.Path)})
                Next
            Else
                Console.Error.WriteLine("Cad.exe newpart <file> [Name=Value]... | newfamily <master> <member>:<Variable>=<Value>[,...]...")
                Return 1
            End If
            Return 0
        End Function

        ''' <summary>Makes a part file with a blank preview image and the properties given as Name=Value.</summary>
        Public Sub NewPart(ByVal file As String, ByVal props As IEnumerable(Of String))
            StreamFile.CreateFile(file)
            Using bmp As New Bitmap(64, 64), g As Graphics = Graphics.FromImage(bmp), ms As New MemoryStream
                g.Clear(Color.White)
                bmp.Save(ms, ImageFormat.Png)
                StreamFile.WriteStream(file, Core.PREVIEW_STREAM, ms.ToArray())
            End Using
            Dim pm As New PropMan
            For Each p As String In props
                Dim i As Integer = p.IndexOf("="c)
                Dim name As String = p.Substring(0, i), value As String = p.Substring(i + 1)
                Dim fid As FILE_ID = PropMan.StdProps.FirstOrDefault(Function(f) String.Equals(PropMan.StdName(f), name, StringComparison.OrdinalIgnoreCase))
                Dim cid As CAD_ID = PropMan.CadProps.FirstOrDefault(Function(c) String.Equals(PropMan.CadName(c), name, StringComparison.OrdinalIgnoreCase))
                If fid <> 0 Then
                    pm.NewStd(fid, value)
                ElseIf cid <> 0 Then
                    pm.NewCad(cid, value)
                Else
                    pm.NewCustom(name, value)
                End If
            Next
            CadServer.CADMan.WriteAllProps(file, pm, True, False)
        End Sub

    End Module

End Namespace
