' Declares the shared enums and small data types of AppBase: node kinds for ShellIcon, saved
' window layout per window state, archive and mode choices, result codes, and bit flags for the
' state of each processed item. WindowSizeConfig.Collection holds one WindowSizeConfig per
' FormWindowState and hands XML reading and writing to its serializable dictionary. PDTASK pairs
' each BIT_ index with a mask made by shifting 1 by that index, so masks can be combined with Or.
Imports Microsoft.Win32
Imports System.Deployment.Application

Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Partial Public Class AppBase
#Region "Exec"
    Partial Public Class ShellIcon
        Implements IEnumerable

        ''' <summary>
        ''' Members have no explicit values, so they number from 0 upward in declaration order, and
        ''' inserting a member shifts every later value.
        ''' </summary>
        Public Enum HANDLE
            '探索
            OPENAS_FILE
            OPENAS_IMG
            OPENAS_SND

            CANCEL

            START_EXEC
            START_SCAN

            FS_FOLDER

            FS_DRIVE
            FS_CDROM
            FS_NETWORK
            FS_RAM
            FS_REMOVABLE

            STATE_BATCMD
            STATE_HASDELETE
            STATE_ISCHECKED
            STATE_ISDELETE
            STATE_ISFILTER

            '右クリつきディレクトリ
            CANCEL_BATCMD
            CANCEL_BATCMD_SELECTED

            CANCEL_HASDELETE
            CANCEL_HASDELETE_SELECTED

            CANCEL_ISDELETE
            CANCEL_ISDELETE_SELECTED

        End Enum
    End Class
#End Region

#Region "Window size config"
    Public Class WindowSizeConfig

        Public Class Collection
            Implements IXmlSerializable

            ''' <summary>
            ''' Keyed by window state, so Normal and Maximized keep separate sizes and splitter
            ''' positions.
            ''' </summary>
            Private ary As New Logic.SerializableCollections.Dictionary(Of FormWindowState, WindowSizeConfig)

            ''' <summary>
            ''' Checks for an entry without creating one, unlike Item.
            ''' </summary>
            Public Function ContainsKey(ByVal state As FormWindowState) As Boolean
                Return ary.ContainsKey(state)
            End Function

            ''' <summary>
            ''' The getter adds an entry when the key is missing or holds Nothing, so it never
            ''' returns Nothing; even a read adds the entry, and WriteXml will then save it.
            ''' </summary>
            Default Public ReadOnly Property Item(ByVal state As FormWindowState) As WindowSizeConfig
                Get
                    If Not ary.ContainsKey(state) OrElse ary(state) Is Nothing Then
                        ary(state) = New WindowSizeConfig
                    End If
                    Return ary(state)
                End Get
            End Property

            Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
                Return Nothing
            End Function

            Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
                ary.ReadXml(reader)
            End Sub

            Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
                ary.WriteXml(writer)
            End Sub
        End Class

        ''' <summary>
        ''' An entry made by Item starts with every size and split distance at 0 and
        ''' IsLogSingleLineMode False.
        ''' </summary>
        Public WndWidth As Int32
        Public WndHeight As Int32

        Public BaseSplitDistance As Int32
        Public SettingPanelSplitDistance As Int32
        Public ArchiveTaskPresetSplitDistance As Int32
        Public SampleSplitDistance As Int32
        Public TreeSplitDistance As Int32
        Public StatusSplitDistance As Int32
        Public LogSplitDistance As Int32

        Public IsLogSingleLineMode As Boolean
    End Class
#End Region

#Region "Enums"
    Public Enum ENUM_ARCHIVETYPE
        ZIP
        RAR
    End Enum

    Public Enum ENUM_OVERWRITEMODE
        PD_OW_KEEP_EXISTED
        PD_OW_OVERWRITE
    End Enum

    Public Enum ENUM_MIRRORDELMODE
        FIRSTONLY
        ALL
    End Enum

#Region "Result"
    ''' <summary>
    ''' Every failure code is negative, from -128 up to -106, so a result below zero marks an error,
    ''' while OK is 0 and EXECUTE is 1.
    ''' </summary>
    Public Enum RESULT
        OK = 0

        EXECUTE = 1

        ARCHIVE_COMPRESS_ERR = -128
        ARCHIVE_COMPRESS_INVALID_PARAMS = -127
        ARCHIVE_CRC_ERR = -126
        ARCHIVE_EXTRACT_ERR = -125
        ARCHIVE_EXTRACT_INVALID_PARAMS = -124
        ARCHIVE_LIB_NOT_FOUND = -123
        ARCHIVE_PASSWORD_MISSMATCH = -122

        ARCHIVE_SCAN_PROCESS_ERR = -121
        ARCHIVE_SCAN_PROCESS_EXITCODE_ERR = -120
        ARCHIVE_USER_PROCESS_ERR = -119

        CONFIG_SAVE_ERR = -118
        CONFIG_LOAD_ERR = -117
        CONFIG_FORMAT_ERR = -116

        FILECOPY_ERR = -115

        INVALID_FILE_EXT = -114
        INVALID_BOOT_OPTION = -113

        NO_OBJECT = -112
        NO_FILE = -111
        NO_DIRECTORY = -110

        PRESET_CMD_BLANK = -109
        PRESET_CMD_PARSE_ERR = -108
        PRESET_CMD_NOT_EXIST = -107

        USER_CANCEL = -106
    End Enum
#End Region

#Region "Process Type"
    ''' <summary>
    ''' The BIT_ members are bit positions and are not meant to be Or-ed; the masks below are.
    ''' </summary>
    Public Enum PDTASK
        BIT_NONE = 0
        BIT_ERR_FILENOTEXISTS = 1
        BIT_ERR_DIRNOTEXISTS = 2
        BIT_ERR_INVALID_CMD = 3
        BIT_ERR_SCANCMD = 4
        BIT_ERR_SCANCMD_INVALIDEXIT = 5
        BIT_FILTERED = 6
        BIT_HIDDEN_FILE = 7
        BIT_HIDDEN_DIR = 8

        BIT_HASDELETE = 9

        BIT_DELETE = 10

        BIT_USERCMD = 11
        BIT_USERCANCEL = 12
        BIT_USERCHECKED = 13

        ''' <summary>
        ''' NONE is 0, not 1 &lt;&lt; BIT_NONE, so bit 0 has no mask.
        ''' </summary>
        NONE = 0
        ''' <summary>
        ''' For example, ERR_FILENOTEXISTS is 1 &lt;&lt; 1 = 2 and HIDDEN_FILE is 1 &lt;&lt; 7 =
        ''' 128, so an item with both holds 130.
        ''' </summary>
        ERR_FILENOTEXISTS = 1 << BIT_ERR_FILENOTEXISTS
        ERR_DIRNOTEXISTS = 1 << BIT_ERR_DIRNOTEXISTS

        ERR_INVALID_CMD = 1 << BIT_ERR_INVALID_CMD
        ERR_SCANCMD = 1 << BIT_ERR_SCANCMD
        ERR_SCANCMD_INVALIDEXIT = 1 << BIT_ERR_SCANCMD_INVALIDEXIT

        FILTERED = 1 << BIT_FILTERED

        HIDDEN_FILE = 1 << BIT_HIDDEN_FILE

        HIDDEN_DIR = 1 << BIT_HIDDEN_DIR

        HASDELETE = 1 << BIT_HASDELETE

        DELETE = 1 << BIT_DELETE

        USERCMD = 1 << BIT_USERCMD
        USERCANCEL = 1 << BIT_USERCANCEL
        ''' <summary>
        ''' The highest mask is 1 &lt;&lt; 13 = 8192, well inside the Int32 range.
        ''' </summary>
        USERCHECKED = 1 << BIT_USERCHECKED
    End Enum
#End Region

    ''' <summary>
    ''' The values are ordered, MIN -1 below DEF 0 below MAX 1.
    ''' </summary>
    Public Enum LOGMODE
        MIN = -1
        DEF = 0
        MAX = 1
    End Enum
#End Region

End Class
