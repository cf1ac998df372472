Namespace CADTeam.Common

    ''' <summary>
    ''' How a <see cref="LangRes"/> treats an object it is given by SetLRSable. There are three values; the
    ''' designers of different years name them differently, and within one designer the objects with a text
    ''' to translate, the boxes that hold the user's input and the objects without a text each get one name.
    ''' </summary>
    Public Enum LRSOption
        ''' <summary>An object without a text: left as it is.</summary>
        None = 0
        Visible = 0
        ''' <summary>Its Text is translated.</summary>
        LRS = 1
        All = 1
        Yes = 1
        No = 1
        Ignore = 1
        [Nothing] = 1
        Enabled = 1
        Enabled_Only = 1
        Translatable = 1
        Localize = 1
        LRSableFull = 1
        LRSableLangText = 1
        lrsText = 1
        lrsEnabled = 1
        Cascade = 1
        Caption = 1
        Self = 1
        UseAlways = 1
        Once = 1
        Add = 1
        LRC_STRUCTURE = 1
        Resize = 1
        ''' <summary>A box that holds the user's input: its Text is kept.</summary>
        Text = 2
        [False] = 2
        Disabled = 2
        NotTranslatable = 2
        NoTranslate = 2
        LRSableLangMsg = 2
        lrsTooltip = 2
        lrsEnabled2 = 2
        ItemState = 2
        Moveable = 2
        UseInDesigner = 2
        Binded = 2
        Many = 2
        Layout = 2
        LRC_DESIGN = 2
    End Enum

End Namespace
