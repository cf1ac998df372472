Namespace BRIDAVEX.Base

    ''' <summary>A document of the database: its id, its category and the values of its properties.</summary>
    Public Interface I_Document
        ReadOnly Property ID() As Integer
        ReadOnly Property ID_Cat() As Integer
        ''' <summary>The values of the document's properties, as PropValTwin.</summary>
        ReadOnly Property Properties() As IEnumerable
    End Interface

    ''' <summary>A set of documents: enumerates DictionaryEntry (key the document's id, value the I_Document).</summary>
    Public Interface I_DocEnumerable
        Inherits IEnumerable
        ''' <summary>The document of this id, or Nothing when the set does not hold it.</summary>
        Default ReadOnly Property Item(ByVal id As Integer) As I_Document
    End Interface

    ''' <summary>A list that can only be read.</summary>
    Public Interface IReadList
        ReadOnly Property Count() As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As Object
        Function Contains(ByVal value As Object) As Boolean
        Function GetEnumerator() As IEnumerator
    End Interface

    ''' <summary>The attributes of a document that filters and sorts name; a report shows them as "DOC_" columns.</summary>
    Public Enum DOCATTRIB
        ID_DOC = 0
        ID_CAT = 1
        PARTNAME = 2
        FILEPATH = 3
        [VARIANT] = 4
    End Enum

    ''' <summary>How a filter clause compares a document's attribute with its value.</summary>
    Public Enum Comparation
        EQ = 0
        ''' <summary>SQL LIKE: % stands for any text, _ for any character.</summary>
        [like] = 1
    End Enum

    ''' <summary>The status of a document: SMAPOK (lsOriginal) is a part of the database with its metadata.</summary>
    Public Enum STATUS
        SMAPOK = 0
        lsOriginal = 0
    End Enum

    ''' <summary>The property a pager sorts the documents by, the value of the current row in it, and whether it is an interval.</summary>
    Public Class PagerSortIDInfo

        Public ReadOnly ID_Prop As Integer
        Public ReadOnly Value As Object
        Public ReadOnly IsInterval As Boolean

        Public Sub New(ByVal id_prop As Integer, ByVal value As Object, ByVal isInterval As Boolean)
            Me.ID_Prop = id_prop
            Me.Value = value
            Me.IsInterval = isInterval
        End Sub

    End Class

End Namespace
