Imports CADTeam.Common
Imports CADTeam.Common.Streams

Namespace BRIDAVEX.Base

    ''' <summary>Something whose texts are read in the language Lang is set to.</summary>
    Public Interface I_MultiLang
        Property Lang() As Language
    End Interface

    ''' <summary>A property of the database: its class, GUID, unit class and its name in the language Lang.</summary>
    Public Interface I_Property
        Inherits I_MultiLang
        ReadOnly Property SmapType() As PROP_CLASS
        ReadOnly Property GUIDProp() As String
        ReadOnly Property UnitClass() As UNIT_CLASS
        ''' <summary>The name in the language Lang is set to.</summary>
        Property Name() As String
    End Interface

    ''' <summary>A property as the metadata of a part holds it: also its unit, variable and flags.</summary>
    Public Interface I_SMAPProperty
        Inherits I_Property
        ReadOnly Property Unit() As UNIT
        ReadOnly Property Variable() As String
        ReadOnly Property Flags() As Integer
    End Interface

End Namespace
