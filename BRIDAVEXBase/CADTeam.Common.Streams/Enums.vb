Namespace CADTeam.Common.Streams

    ''' <summary>
    ''' The class of a property. The files spell the classes in several families (PCLS_*, PC_*, PropList_*, MS_*,
    ''' PROP_*); names of one class have the same value. Characteristics lie from 10 to 40, file properties have
    ''' the ids 300 + FILE_ID, CAD properties 350 + CAD_ID and custom properties 400 and up.
    ''' </summary>
    Public Enum PROP_CLASS
        ''' <summary>Not a property of the part's data: optional columns.</summary>
        PRC_OPTIONAL = 0
        ''' <summary>Specific characteristic: one value per part.</summary>
        PCLS_SPECIFIC = 10
        PC_NUM = 10
        PC_UNIT_PROP = 10
        PropList_Independant = 10
        PROP_CHAR = 10
        CHARACTERISTICS = 10
        ''' <summary>Variant characteristic: a value out of a set or interval.</summary>
        PCLS_VARIANT = 20
        PC_NUMIVAL = 20
        PC_SET_PROP = 20
        PROP_FIXED = 20
        ''' <summary>Variable characteristic: bound to a variable of the CAD model.</summary>
        PCLS_VARIABLE = 30
        PC_PARAMETERIC = 30
        PC_UNIT_VARPROP = 30
        MS_CADPropVar = 30
        PROP_USER = 30
        ''' <summary>Point in space.</summary>
        PC_POINT3D = 31
        ''' <summary>Orientation in space.</summary>
        PC_ORIENTATION3D = 32
        ''' <summary>Option characteristic: a value out of a list of texts.</summary>
        PC_OPTION_PROP = 40
        PC_ENUM = 40
        PROP_CHAR_TEXT = 40
        ''' <summary>Coordinate systems of piping parts (ids 1000 + system * 10 + attribute).</summary>
        PCLS_COORDSYS_DEF = 100
        ''' <summary>Basic characteristics of fastener systems (ids 1100 + attribute).</summary>
        PCLS_BASICCHARS = 110
        ''' <summary>File properties (ids 300 + FILE_ID).</summary>
        PCLS_FILEPROPS = 300
        PC_STD_PROP = 300
        PropList_StandardProp = 300
        ''' <summary>CAD properties (ids 350 + CAD_ID).</summary>
        PCLS_CADPROPS = 350
        PC_CAD_PROP = 350
        PropList_CADPict = 350
        ''' <summary>Custom file properties (ids from 400).</summary>
        PCLS_CUSTOM = 400
        PC_CUSTOM_PROP = 400
        MS_CatalogProperties = 400
        PROP_CUSTOM = 400
    End Enum

    ''' <summary>The types of the database's properties, in the order of the characteristic classes.</summary>
    Public Enum PROP_TYPE
        ARTICLE_STRING = 10
        BOOLEAN_DOMAIN = 40
    End Enum

    ''' <summary>The kind of a metadata stream: one part, or the parts of a family of parts.</summary>
    Public Enum STREAM_TYPE
        STRT_NONE = 0
        STRT_SINGLE = 1
        STREAM_SINGLE = 1
        ST_FOP_SingleStream = 1
        STRT_MULTI = 2
        STREAM_MULTI = 2
        ST_FOP_MultiStream = 2
        ''' <summary>The custom properties' class (PROP_CLASS.PCLS_CUSTOM), as the extension compares it.</summary>
        MS_Custom = 400
    End Enum

    ''' <summary>The classes of units (UnitMan lists their units).</summary>
    Public Enum UNIT_CLASS
        UCLS_NONE = 0
        UCLS_CADDISTANCE = 1
        UCLS_ANGLE = 2
        TEXT_U = 3
        UC_CUSTOM_UNIT_CLASS = 99
    End Enum

    ''' <summary>A unit: its position, from 1, in the list of its class; 0 is the class's default unit.</summary>
    Public Enum UNIT
        UN_DEFAULT_UNIT = 0
        TEXT_U = 1
    End Enum

    ''' <summary>The type of the values of a unit class.</summary>
    Public Enum VAR_TYPE
        TEXT_V = 0
        INTEGER_V = 1
        REAL_V = 2
        DATETIME_V = 3
    End Enum

    ''' <summary>How a value was written: UnitMan.ValueFromStringAndUnit tells it.</summary>
    Public Enum VAL_FORMAT
        VF_TEXT = 0
        VF_INTEGER = 1
        VF_REAL = 2
    End Enum

    ''' <summary>The flags of a property.</summary>
    <Flags()> Public Enum PROP_FLAG
        PF_NONE = 0
    End Enum

    ''' <summary>Whether a property holds one value or a list of values.</summary>
    Public Enum MULTI_VAL_CLASS
        MVC_SINGLEVAL = 0
        MVC_MULTIVAL = 1
    End Enum

    ''' <summary>The standard file properties.</summary>
    Public Enum FILE_ID
        TITLE = 1
        SUBJECT = 2
        AUTHOR = 3
        KEYWORDS = 4
        COMMENTS = 5
        CATEGORY = 6
        COMPANY = 7
        MANAGER = 8
    End Enum

    ''' <summary>The properties that the CAD system keeps in a part.</summary>
    Public Enum CAD_ID
        CAD_DOCUMENTNUMBER = 1
        PR_AUTOCAD_DOCUMENTNAME = 1
        CAD_REVISION = 2
        CAD_PROJECT = 3
        CAD_MDL_MATERIAL = 4
        CAD_MDL_DENSITY = 5
    End Enum

    ''' <summary>The norms (standards) of a category, 0 to 19.</summary>
    Public Enum NORM_ID
        NORM_NONE = 0
        DIN = 1
        ISO = 2
        EN = 3
        ANSI = 4
        ASME = 5
        BS = 6
        JIS = 7
        GB = 8
        GOST = 9
        UNI = 10
        NF = 11
        CSN = 12
        SN = 13
        ONORM = 14
        CSA = 15
        KS = 16
        NEN = 17
        SS = 18
        COMPANY = 19
    End Enum

    ''' <summary>The catalog of a category; catalogs other than the standard one are stored by number.</summary>
    Public Enum CATALOG_ID
        STANDARD = 0
    End Enum

End Namespace
