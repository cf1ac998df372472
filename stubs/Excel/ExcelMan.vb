' Stand-in for Excel as BRIDAVEX.Base.ExcelMan reaches it (a running Excel, its active workbook and sheet). The
' workbook that counts as open in Excel is the file that the setting ExcelWorkbook of BRIDAVEX.Base.Settings names.
' It is read through ExcelDataReader, and its first sheet is the active one. With no such setting or no such file,
' no book is open.
Imports System.IO
Imports ExcelDataReader

Namespace BRIDAVEX.Base

    ''' <summary>A connection to Excel, giving its active workbook.</summary>
    Public Class ExcelMan

        Private m_visible As Boolean

        Public Sub New(ByVal bVisible As Boolean, ByVal bNewInstance As Boolean)
            m_visible = bVisible
        End Sub

        ''' <summary>Whether Excel's window shows.</summary>
        Public Property Visible() As Boolean
            Get
                Return m_visible
            End Get
            Set(ByVal value As Boolean)
                m_visible = value
            End Set
        End Property

        ''' <summary>The workbook open in Excel, or Nothing when there is none.</summary>
        Public ReadOnly Property ActiveBook() As Book
            Get
                Dim file As String = Settings.GetValue("ExcelWorkbook", "")
                If file = "" OrElse Not IO.File.Exists(file) Then Return Nothing
                Return New Book(file)
            End Get
        End Property

        ''' <summary>A workbook.</summary>
        Public Class Book

            Private ReadOnly m_path As String

            Public Sub New(ByVal path As String)
                m_path = path
            End Sub

            ''' <summary>The full name of the workbook's file.</summary>
            Public ReadOnly Property Path() As String
                Get
                    Return m_path
                End Get
            End Property

            ''' <summary>The active sheet: the first sheet of the workbook, as the file holds it now.</summary>
            Public ReadOnly Property ActiveSheet() As Sheet
                Get
                    Using stream As FileStream = File.Open(m_path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                        Dim rows As New List(Of Object())
                        While reader.Read()
                            Dim values(reader.FieldCount - 1) As Object
                            For i As Integer = 0 To values.Length - 1
                                values(i) = reader.GetValue(i)
                            Next
                            rows.Add(values)
                        End While
                        Return New Sheet(reader.Name, rows)
                    End Using
                End Get
            End Property

        End Class

        ''' <summary>A worksheet.</summary>
        Public Class Sheet

            Private ReadOnly m_name As String
            Private ReadOnly m_rows As List(Of Object())

            Public Sub New(ByVal name As String, ByVal rows As List(Of Object()))
                m_name = name
                m_rows = rows
            End Sub

            Public ReadOnly Property Name() As String
                Get
                    Return m_name
                End Get
            End Property

            ''' <summary>The text of a cell (row and column from 1), "" when it is empty.</summary>
            Public Function Cell(ByVal row As Integer, ByVal col As Integer) As String
                If row < 1 OrElse row > m_rows.Count OrElse col < 1 OrElse col > m_rows(row - 1).Length Then Return ""
                Return Convert.ToString(m_rows(row - 1)(col - 1))
            End Function

            ''' <summary>The letters of a column (from 1): 1 gives "A", 27 gives "AA".</summary>
            Public Shared Function GetColumnName(ByVal col As Integer) As String
                Dim s As String = ""
                While col > 0
                    col -= 1
                    s = Chr(Asc("A"c) + col Mod 26) & s
                    col \= 26
                End While
                Return s
            End Function

        End Class

    End Class

End Namespace
