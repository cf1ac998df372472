Imports System.IO
Imports CADTeam.Common

Namespace BRIDAVEX.Base

    ''' <summary>
    ''' The settings of the user, kept as key=value lines in the file Settings.txt in the folder BRIDAVEX of the
    ''' user's application data (or in the file that the environment variable BRIDAVEX_SETTINGS names). A setting
    ''' that is not in the file has its default; the folders default to subfolders of the folder that the
    ''' environment variable BRIDAVEX_DATA names, or else of the folder of the settings file. Each change is
    ''' written to the file at once.
    ''' </summary>
    Partial Public Class Settings

        ''' <summary>The document store the database's documents belong to.</summary>
        Public Enum eTargetPlatform
            none = 0
            localhost = 1
            Bridavex = 2
            TcAdapter = 3
            Talbetro = 4
            Edmt = 5
        End Enum

        ''' <summary>Where a new part's name is written.</summary>
        Public Enum eWritePartNameIn
            neverWritePartName = 0
            inCustomProp = 1
            inStandardProp = 2
        End Enum

        ''' <summary>Which category versions are shown: all, or those on one side of VersionToDisplay.</summary>
        Public Enum eDisplayVersionMode
            ALL = 0
            DSP = 1
        End Enum

        Private Shared m_values As Dictionary(Of String, String)

        ''' <summary>The settings file.</summary>
        Public Shared ReadOnly Property SettingsFile() As String
            Get
                Dim s As String = Environment.GetEnvironmentVariable("BRIDAVEX_SETTINGS")
                If String.IsNullOrEmpty(s) Then s = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "BRIDAVEX", "Settings.txt")
                Return s
            End Get
        End Property

        ''' <summary>The folder the data folders default to.</summary>
        Public Shared ReadOnly Property DataFolder() As String
            Get
                Dim s As String = Environment.GetEnvironmentVariable("BRIDAVEX_DATA")
                If String.IsNullOrEmpty(s) Then s = Path.GetDirectoryName(SettingsFile)
                Return s
            End Get
        End Property

        ''' <summary>The key=value lines of <paramref name="strFile"/> (none when it is missing).</summary>
        Friend Shared Function ReadValues(ByVal strFile As String) As Dictionary(Of String, String)
            Dim values As New Dictionary(Of String, String)
            If File.Exists(strFile) Then
                For Each line As String In File.ReadAllLines(strFile)
                    Dim i As Integer = line.IndexOf("="c)
                    If i > 0 Then values(line.Substring(0, i)) = line.Substring(i + 1)
                Next
            End If
            Return values
        End Function

        ''' <summary>Writes <paramref name="values"/> as key=value lines to <paramref name="strFile"/> (its folder is made).</summary>
        Friend Shared Sub WriteValues(ByVal strFile As String, ByVal values As Dictionary(Of String, String))
            Directory.CreateDirectory(Path.GetDirectoryName(strFile))
            File.WriteAllLines(strFile, values.Select(Function(kv) kv.Key & "=" & kv.Value).ToArray())
        End Sub

        ''' <summary>The text of a setting, or <paramref name="strDefault"/> when the file does not hold it.</summary>
        Public Shared Function GetValue(ByVal key As String, ByVal strDefault As String) As String
            If m_values Is Nothing Then m_values = ReadValues(SettingsFile)
            Dim s As String = Nothing
            If m_values.TryGetValue(key, s) Then Return s
            Return strDefault
        End Function

        ''' <summary>Sets a setting and writes the file.</summary>
        Public Shared Sub SetValue(ByVal key As String, ByVal value As String)
            GetValue(key, Nothing)
            m_values(key) = If(value, "").Replace(vbCr, "").Replace(vbLf, "")
            WriteValues(SettingsFile, m_values)
        End Sub

        Private Shared Function GetEnum(Of T)(ByVal key As String, ByVal def As T) As T
            Return CType([Enum].Parse(GetType(T), GetValue(key, def.ToString())), T)
        End Function

        Public Shared Property DBServer() As String
            Get
                Return GetValue("DBServer", "")
            End Get
            Set(ByVal value As String)
                SetValue("DBServer", value)
            End Set
        End Property

        Public Shared Property DBName() As String
            Get
                Return GetValue("DBName", "")
            End Get
            Set(ByVal value As String)
                SetValue("DBName", value)
            End Set
        End Property

        Public Shared Property DBServerUser() As String
            Get
                Return GetValue("DBServerUser", "")
            End Get
            Set(ByVal value As String)
                SetValue("DBServerUser", value)
            End Set
        End Property

        Public Shared Property DBServerPwd() As String
            Get
                Return GetValue("DBServerPwd", "")
            End Get
            Set(ByVal value As String)
                SetValue("DBServerPwd", value)
            End Set
        End Property

        ''' <summary>The file of the database of an older version (its folder holds the old GUID files).</summary>
        Public Shared ReadOnly Property OldDBName() As String
            Get
                Return GetValue("OldDBName", "")
            End Get
        End Property

        Public Shared Property TargetPlatform() As eTargetPlatform
            Get
                Return GetEnum("TargetPlatform", eTargetPlatform.localhost)
            End Get
            Set(ByVal value As eTargetPlatform)
                SetValue("TargetPlatform", value.ToString())
            End Set
        End Property

        ''' <summary>The default language of the database.</summary>
        Public Shared Property DefaultLanguage() As Language
            Get
                Return GetEnum("DefaultLanguage", Language.English)
            End Get
            Set(ByVal value As Language)
                SetValue("DefaultLanguage", value.ToString())
            End Set
        End Property

        ''' <summary>The languages of the database, kept as their ids separated by commas.</summary>
        Public Shared Property SupportedLanguages() As IEnumerable(Of Language)
            Get
                Dim s As String = GetValue("SupportedLanguages", CInt(DefaultLanguage).ToString())
                Return s.Split(","c).Where(Function(x) x.Trim() <> "").Select(Function(x) CType(CInt(x), Language)).ToList()
            End Get
            Set(ByVal value As IEnumerable(Of Language))
                SetValue("SupportedLanguages", String.Join(",", value.Select(Function(l) CInt(l).ToString())))
            End Set
        End Property

        ''' <summary>True when the documents live on a managed platform, which keeps an identity in each file.</summary>
        Public Shared ReadOnly Property ManagedPlatform() As Boolean
            Get
                Return CBool(GetValue("ManagedPlatform", "False"))
            End Get
        End Property

        ''' <summary>True adds "_v" and the part version to generated file names.</summary>
        Public Shared ReadOnly Property AddVersion() As Boolean
            Get
                Return CBool(GetValue("AddVersion", "False"))
            End Get
        End Property

        ''' <summary>The folder of generated parts.</summary>
        Public Shared ReadOnly Property GenFolder() As String
            Get
                Return GetValue("GenFolder", Path.Combine(DataFolder, "Gen"))
            End Get
        End Property

        ''' <summary>True checks files uploaded to the folder of generated parts in to the library.</summary>
        Public Shared ReadOnly Property GenFolderManage() As Boolean
            Get
                Return CBool(GetValue("GenFolderManage", "True"))
            End Get
        End Property

        ''' <summary>The folder of the product's files.</summary>
        Public Shared ReadOnly Property SMAPFolder() As String
            Get
                Return GetValue("SMAPFolder", Path.Combine(DataFolder, "SMAP"))
            End Get
        End Property

        ''' <summary>The folder of the standard parts.</summary>
        Public Shared Property StandardFolder() As String
            Get
                Return GetValue("StandardFolder", Path.Combine(DataFolder, "Standard"))
            End Get
            Set(ByVal value As String)
                SetValue("StandardFolder", value)
            End Set
        End Property

        Public Shared ReadOnly Property WritePartNameIn() As eWritePartNameIn
            Get
                Return GetEnum("WritePartNameIn", eWritePartNameIn.neverWritePartName)
            End Get
        End Property

        ''' <summary>The name of the custom property the part name is written in.</summary>
        Public Shared ReadOnly Property WritePartNameInCustom() As String
            Get
                Return GetValue("WritePartNameInCustom", "")
            End Get
        End Property

        ''' <summary>The number of the standard property the part name is written in (0: none).</summary>
        Public Shared ReadOnly Property WritePartNameInStandard() As Integer
            Get
                Return CInt(GetValue("WritePartNameInStandard", "0"))
            End Get
        End Property

        Public Shared ReadOnly Property DisplayVersionMode() As eDisplayVersionMode
            Get
                Return GetEnum("DisplayVersionMode", eDisplayVersionMode.ALL)
            End Get
        End Property

        ''' <summary>"&lt;" shows the versions below VersionToDisplay; any other sign those from it up.</summary>
        Public Shared ReadOnly Property VersionSign() As String
            Get
                Return GetValue("VersionSign", "<")
            End Get
        End Property

        Public Shared ReadOnly Property VersionToDisplay() As String
            Get
                Return GetValue("VersionToDisplay", "")
            End Get
        End Property

    End Class

End Namespace
