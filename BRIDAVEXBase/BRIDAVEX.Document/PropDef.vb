Imports CADTeam.Common
Imports CADTeam.Common.Streams
Imports BRIDAVEX.Base

Namespace BRIDAVEX.Document

    ''' <summary>The definition of a property of the database, with its names in each language.</summary>
    Public Class PropDef
        Implements I_SMAPProperty

        Public ID As Integer
        ''' <summary>The short text that stands for the property in a part name pattern ("%D%"), or "".</summary>
        Public Shortcut As String = ""
        ''' <summary>The names by language.</summary>
        Public Names As New Dictionary(Of Language, String)

        Public Property SmapType() As PROP_CLASS Implements I_Property.SmapType
        Public Property GUIDProp() As String = "" Implements I_Property.GUIDProp
        Public Property UnitClass() As UNIT_CLASS Implements I_Property.UnitClass
        Public Property Unit() As UNIT Implements I_SMAPProperty.Unit
        Public Property Variable() As String = "" Implements I_SMAPProperty.Variable
        Public Property Flags() As Integer Implements I_SMAPProperty.Flags
        Public Property Lang() As Language = Core.DbLanguage Implements I_MultiLang.Lang

        ''' <summary>The name in the language Lang; "" when it has none there.</summary>
        Public Property Name() As String Implements I_Property.Name
            Get
                Dim s As String = Nothing
                If Names.TryGetValue(Lang, s) Then Return s
                Return ""
            End Get
            Set(ByVal value As String)
                Names(Lang) = value
            End Set
        End Property

        ''' <summary>A copy that shares nothing with this definition.</summary>
        Public Function Clone() As PropDef
            Dim p As PropDef = CType(MemberwiseClone(), PropDef)
            p.Names = New Dictionary(Of Language, String)(Names)
            Return p
        End Function

    End Class

    ''' <summary>Property definitions by id (I_PropArray), in the order of their ids.</summary>
    Public Class PropsDict
        Inherits SortedList
        Implements I_PropArray

        ''' <summary>The definition of the property of this id, or Nothing.</summary>
        Default Public Shadows ReadOnly Property Item(ByVal id As Integer) As PropDef
            Get
                Return CType(MyBase.Item(id), PropDef)
            End Get
        End Property

        ''' <summary>The id of the property with the class and GUID of <paramref name="p"/>; -1 when there is none.</summary>
        Public Function Find(ByVal p As PropDef) As Integer
            For Each de As DictionaryEntry In Me
                Dim d As PropDef = CType(de.Value, PropDef)
                If d.SmapType = p.SmapType AndAlso String.Equals(d.GUIDProp, p.GUIDProp, StringComparison.OrdinalIgnoreCase) Then Return d.ID
            Next
            Return -1
        End Function

    End Class

End Namespace
