' Defines the application's persisted settings and several shared helpers nested in AppBase.
' ApplicationConfigurations holds column display information for the entry, file and log lists,
' window sizes, a log filter, locations and an Exportable group. Exportable wraps
' ExportableConfigurations and adds XML export and import. Both fall back to the last used path
' and remember each successful one. Locations manages a working directory that, once given a valid
' folder, creates a hidden random temporary subfolder holding an open file until Close.
' PipeStarter maps run modes to one-letter switches, EchoingObject bundles echo channels with
' start, completion and exit sequences, and ShellIcon builds a singleton table of shell icons plus
' faded and cancel-marked variants.
Option Explicit On
Option Strict On

Imports System.Xml
Imports Logic.Collections
Imports Logic.CommandlineParser
Imports Logic.DataGridViewUtility
Imports Logic.FileSystem
Imports Logic.SerializableCollections
Imports Logic.Text
Imports Logic.Windows.Forms
Imports LANVIREL.PELDERIA.AppBase.Archive

Partial Public Class AppBase

    Partial Public Class Configuration
        Inherits ProtectedSerializable(Of ApplicationConfigurations)

        'アプリケーションコンフィグレーション
        Public Class ApplicationConfigurations
            ''' <summary>
            ''' The collection and option fields start as new instances, and each matching property
            ''' setter replaces Nothing with a freshly constructed instance, so those getters never
            ''' hand Nothing to callers.
            ''' </summary>
            Private m_EntryListColumnInf As New ColumnDisplayInf.Collection
            Private m_ExportableGroup As New Exportable
            Private m_FileListColumnInf As New ColumnDisplayInf.Collection
            Private m_Locations As New Locations.OptionConfiguration
            ''' <summary>
            ''' Keyed by log type with a nullable Boolean value, so each entry can hold True, False
            ''' or no value at all.
            ''' </summary>
            Private m_LogFilter As New AppendLogArgs.LogTypeDictionary(Of Boolean?)
            Private m_LogListColumnInf As New ColumnDisplayInf.Collection
            ''' <summary>
            ''' Plain public string fields with no default; unlike the guarded properties they stay
            ''' Nothing until assigned.
            ''' </summary>
            Public OpenCmdAsImage As String
            Public OpenCmdAsSound As String
            Private m_Path As Path = String.Empty
            Private m_WindowSize As New WindowSizeConfig.Collection

            Public Property EntryListColumnInf As ColumnDisplayInf.Collection
                Get
                    Return m_EntryListColumnInf
                End Get
                Set(value As ColumnDisplayInf.Collection)
                    If value Is Nothing Then value = New ColumnDisplayInf.Collection
                    m_EntryListColumnInf = value
                End Set
            End Property
            Public Property ExportableGroup As Exportable
                Get
                    Return m_ExportableGroup
                End Get
                Set(value As Exportable)
                    If value Is Nothing Then value = New Exportable
                    m_ExportableGroup = value
                End Set
            End Property
            Public Property FileListColumnInf As ColumnDisplayInf.Collection
                Get
                    Return m_FileListColumnInf
                End Get
                Set(value As ColumnDisplayInf.Collection)
                    If value Is Nothing Then value = New ColumnDisplayInf.Collection
                    m_FileListColumnInf = value
                End Set
            End Property
            Public Property Locations As Locations.OptionConfiguration
                Get
                    Return m_Locations
                End Get
                Set(value As Locations.OptionConfiguration)
                    If value Is Nothing Then value = New Locations.OptionConfiguration
                    m_Locations = value
                End Set
            End Property
            Public Property LogFilter As AppendLogArgs.LogTypeDictionary(Of Boolean?)
                Get
                    Return m_LogFilter
                End Get
                Set(value As AppendLogArgs.LogTypeDictionary(Of Boolean?))
                    If value Is Nothing Then value = New AppendLogArgs.LogTypeDictionary(Of Boolean?)
                    m_LogFilter = value
                End Set
            End Property
            Public Property LogListColumnInf As ColumnDisplayInf.Collection
                Get
                    Return m_LogListColumnInf
                End Get
                Set(value As ColumnDisplayInf.Collection)
                    If value Is Nothing Then value = New ColumnDisplayInf.Collection
                    m_LogListColumnInf = value
                End Set
            End Property
            ''' <summary>
            ''' Read-only with no setter, so it keeps the empty path set in m_Path's initialiser
            ''' unless code inside this class changes the field.
            ''' </summary>
            Public ReadOnly Property Path As Path
                Get
                    Return m_Path
                End Get
            End Property
            Public Property WindowSize As WindowSizeConfig.Collection
                Get
                    Return m_WindowSize
                End Get
                Set(value As WindowSizeConfig.Collection)
                    If value Is Nothing Then value = New WindowSizeConfig.Collection
                    m_WindowSize = value
                End Set
            End Property
        End Class

        'Exportableグループコンフィグレーション
        Public Class Exportable
            Inherits ProtectedSerializable(Of ExportableConfigurations)
            ''' <summary>
            ''' Creates the ExportableConfigurations instance that every property below reads and
            ''' writes through, so the accessors work before any import has run.
            ''' </summary>
            Public Sub New()
                g = New ExportableConfigurations
            End Sub
            Public ReadOnly Property ArchiveTaskConfig As ArchiveTaskOptionConfig
                Get
                    Return g.ArchiveTaskConfig
                End Get
            End Property
            Public ReadOnly Property ArchiveTaskPresets As ArchiveTaskPreset.Collection
                Get
                    Return g.ArchiveTaskPresets
                End Get
            End Property
            ''' <summary>
            ''' Unlike the read-only groups around it, this one can be replaced; the inner setter
            ''' turns Nothing into a new collection.
            ''' </summary>
            Public Property DefaultCompressSetting As ArchiveOptionConfigCollection
                Get
                    Return g.DefaultCompressSetting
                End Get
                Set(value As ArchiveOptionConfigCollection)
                    g.DefaultCompressSetting = value
                End Set
            End Property
            Public ReadOnly Property EntryTaskPresets As EntryTaskPreset.Collection
                Get
                    Return g.EntryTaskPresets
                End Get
            End Property
            Public ReadOnly Property ImagingOption As ImagingOptionConfig
                Get
                    Return g.ImagingOption
                End Get
            End Property
            Public Property IsDropFolderRecursiveLoad As Boolean
                Get
                    Return g.IsDropFolderRecursiveLoad
                End Get
                Set(value As Boolean)
                    g.IsDropFolderRecursiveLoad = value
                End Set
            End Property
            ''' <summary>
            ''' Returned by converting the stored path to a string and back to Path; it stays empty
            ''' until a successful export or a direct assignment on the inner object.
            ''' </summary>
            Public ReadOnly Property LastExportedPath As Path
                Get
                    Return g.LastExportedPath.ToString
                End Get
            End Property
            Public ReadOnly Property LastImportedPath As Path
                Get
                    Return g.LastImportedPath.ToString
                End Get
            End Property
            Public Class ExportableConfigurations
                Private m_ArchiveTaskConfig As New ArchiveTaskOptionConfig
                Private m_ArchiveTaskPresets As New ArchiveTaskPreset.Collection
                Private m_DefaultCompressSetting As New ArchiveOptionConfigCollection
                Private m_EntryTaskPresets As New EntryTaskPreset.Collection
                Private m_ImagingOption As New ImagingOptionConfig
                ''' <summary>
                ''' Defaults to True when nothing overrides it.
                ''' </summary>
                Public IsDropFolderRecursiveLoad As Boolean = True
                ''' <summary>
                ''' Both remembered paths start empty; ExportToXml and ImportFromXml fall back to
                ''' them when called without a usable path.
                ''' </summary>
                Private m_LastExportedPath As Path = String.Empty
                Private m_LastImportedPath As Path = String.Empty

                Public Property ArchiveTaskConfig As ArchiveTaskOptionConfig
                    Get
                        Return m_ArchiveTaskConfig
                    End Get
                    Set(value As ArchiveTaskOptionConfig)
                        If value Is Nothing Then value = New ArchiveTaskOptionConfig
                        m_ArchiveTaskConfig = value
                    End Set
                End Property
                Public Property ArchiveTaskPresets As ArchiveTaskPreset.Collection
                    Get
                        Return m_ArchiveTaskPresets
                    End Get
                    Set(value As ArchiveTaskPreset.Collection)
                        If value Is Nothing Then value = New ArchiveTaskPreset.Collection
                        m_ArchiveTaskPresets = value
                    End Set
                End Property

                Public Property DefaultCompressSetting As ArchiveOptionConfigCollection
                    Get
                        Return m_DefaultCompressSetting
                    End Get
                    Set(value As ArchiveOptionConfigCollection)
                        If value Is Nothing Then value = New ArchiveOptionConfigCollection
                        m_DefaultCompressSetting = value
                    End Set
                End Property
                Public Property EntryTaskPresets As EntryTaskPreset.Collection
                    Get
                        Return m_EntryTaskPresets
                    End Get
                    Set(value As EntryTaskPreset.Collection)
                        If value Is Nothing Then value = New EntryTaskPreset.Collection
                        m_EntryTaskPresets = value
                    End Set
                End Property
                Public Property ImagingOption As ImagingOptionConfig
                    Get
                        Return m_ImagingOption
                    End Get
                    Set(value As ImagingOptionConfig)
                        If value Is Nothing Then value = New ImagingOptionConfig
                        m_ImagingOption = value
                    End Set
                End Property
                Public Property LastExportedPath As Path
                    Get
                        Return m_LastExportedPath
                    End Get
                    Set(value As Path)
                        ' Nothing is normalised to an empty path and the value is stored through
                        ' its string form, so the field is never Nothing after a set.
                        If value Is Nothing Then value = String.Empty
                        m_LastExportedPath = value.ToString
                    End Set
                End Property
                Public Property LastImportedPath As Path
                    Get
                        Return m_LastImportedPath
                    End Get
                    Set(value As Path)
                        If value Is Nothing Then value = String.Empty
                        m_LastImportedPath = value.ToString
                    End Set
                End Property
                ''' <summary>
                ''' Not stored in this object: reads and writes go straight to RarPath through the
                ''' RarOptionConfig name, a single value, so every ExportableConfigurations instance
                ''' sees the same path.
                ''' </summary>
                Public Property RarPath As String
                    Get
                        Return RarOptionConfig.RarPath
                    End Get
                    Set(value As String)
                        RarOptionConfig.RarPath = value
                    End Set
                End Property
            End Class
            ''' <summary>
            ''' Writes the settings to XML at Path, or at the last exported path when Path is
            ''' Nothing or blank. Returns True only when the base export finishes;
            ''' SerializeException is rethrown to the caller, while any other exception is swallowed
            ''' and reported as False. Example: after ExportToXml(a.xml) succeeds, a later
            ''' ExportToXml() writes to a.xml again.
            ''' </summary>
            Public Function ExportToXml(Optional ByVal Path As Path = Nothing) As Boolean
                If Path Is Nothing OrElse Path.IsNullOrWhiteSpace Then
                    Path = g.LastExportedPath
                End If
                Dim bResult As Boolean = False
                Try
                    MyBase.ExportToXml(Path)
                    ' Recorded only after the base export returns without throwing, so a failed
                    ' write leaves the previously remembered path unchanged.
                    g.LastExportedPath = Path.ToString
                    bResult = True
                Catch ex As SerializeException
                    Throw
                Catch
                End Try
                Return bResult
            End Function
            ''' <summary>
            ''' Reads settings from Path, or from the last imported path when Path is Nothing or
            ''' blank, and returns False without reading if that file does not exist. Exception
            ''' handling matches ExportToXml: SerializeException propagates, anything else yields
            ''' False.
            ''' </summary>
            Public Function ImportFromXml(Optional ByVal Path As Path = Nothing) As Boolean
                If Path Is Nothing OrElse Path.IsNullOrWhiteSpace Then
                    Path = g.LastImportedPath
                End If
                If Not Path.FileExists Then Return False
                Dim bResult As Boolean = False
                Try
                    MyBase.ImportFromXml(Path)
                    ' Remembered only on success, so the next parameterless call re-reads the same
                    ' file.
                    g.LastImportedPath = Path.ToString
                    bResult = True
                Catch ex As SerializeException
                    Throw
                Catch
                End Try
                ' If the import failed and g is Nothing, a new default ExportableConfigurations is
                ' assigned, since every accessor in this class dereferences g.
                If Not bResult And g Is Nothing Then
                    g = New ExportableConfigurations
                End If
                Return bResult
            End Function
        End Class

    End Class

    Public Class PipeStarter

        ''' <summary>
        ''' Filled once in the shared constructor; maps each Mode to its named parameter.
        ''' </summary>
        Public Shared ReadOnly ModeArgumentParams As ReadOnlySortedDictionary(Of Mode, Logic.CommandlineParser.Arguments.NamedParameterInfo)
        Public Shared ReadOnly ModeArgumentParameterSet As Logic.CommandlineParser.Arguments.SplitInfo

        ''' <summary>
        ''' Runs once before PipeStarter's shared members are first used, pairing each Mode with a
        ''' single-character switch: u for UnicodeTextList, b for SizedBinary, e for ExecCommandList
        ''' and c for ScanCommandList. The array is converted with CType into the read-only sorted
        ''' dictionary, and that dictionary's values build ModeArgumentParameterSet, so the two
        ''' fields always describe the same switches.
        ''' </summary>
        Shared Sub New()

            Dim ary As IKeyValuePair(Of Mode, Logic.CommandlineParser.Arguments.NamedParameterInfo)()
            ary = {
                   New ModeArgumentParamItem(Mode.UnicodeTextList, New Logic.CommandlineParser.Arguments.NamedParameterInfo("u"c, 0)),
                   New ModeArgumentParamItem(Mode.SizedBinary, New Logic.CommandlineParser.Arguments.NamedParameterInfo("b"c, 0)),
                   New ModeArgumentParamItem(Mode.ExecCommandList, New Logic.CommandlineParser.Arguments.NamedParameterInfo("e"c, 0)),
                   New ModeArgumentParamItem(Mode.ScanCommandList, New Logic.CommandlineParser.Arguments.NamedParameterInfo("c"c, 0))
                  }
            ModeArgumentParams = CType(ary, ReadOnlySortedDictionary(Of Mode, Logic.CommandlineParser.Arguments.NamedParameterInfo))
            ModeArgumentParameterSet = New Logic.CommandlineParser.Arguments.SplitInfo(ModeArgumentParams.Values)

        End Sub
        ''' <summary>
        ''' Members take the implicit values 0 through 3 in declaration order; reordering them
        ''' changes those numeric values.
        ''' </summary>
        Public Enum Mode
            UnicodeTextList
            SizedBinary
            ExecCommandList
            ScanCommandList
        End Enum
        ''' <summary>
        ''' Typed key/value pair so the shared constructor can write the switch table as an array
        ''' literal of Mode and NamedParameterInfo pairs.
        ''' </summary>
        Public Class ModeArgumentParamItem
            Inherits Logic.Collections.KeyValuePair(Of Mode, Logic.CommandlineParser.Arguments.NamedParameterInfo)
            Public Sub New(ByVal key As Mode, ByVal value As Logic.CommandlineParser.Arguments.NamedParameterInfo)
                MyBase.New(key, value)
            End Sub
        End Class
        ''' <summary>
        ''' Fixed names for shared memory maps and flags; any code opening the same named objects
        ''' must use these exact strings, so editing one changes which object is opened.
        ''' </summary>
        Public Class SharingMemoryMappedFile
            Public Const MapName As String = "PipeStarter_SharingMemoryMappedFileMapName"
            Public Const ReadCompleteFlagName As String = "PipeStarter_SharingMemoryMappedFileReadCompleteFlagName"
            Public Const ReadCompleteCatchFlagName As String = "PipeStarter_SharingMemoryMappedFileReadCompleteCatchFlagName"
            Public Const CommandListMapName As String = "PipeStarter_SharingMemoryMappedFile_CommandListModeMapName"
            Public Const CommandListConsoleBufferMapName As String = "PipeStarter_SharingMemoryMappedFile_CommandListConsoleBuffer_MapName"
            Public Const CommandListConsoleBufferWriteCompleteFlagName As String = "PipeStarter_SharingMemoryMappedFile_CommandListConsoleBuffer_WriteCompleteFlagName"
            Public Const CommandListConsoleBufferWriteCompleteCatchFlagName As String = "PipeStarter_SharingMemoryMappedFile_CommandListConsoleBuffer_WriteCompleteCatchFlagName"
        End Class
    End Class

    <Serializable()>
    Public Class EntryTaskPreset
        Implements Logic.INamed

        Private _Name As String
        Public PositiveExtentionList As Logic.FileSystem.Extention.Collection
        Public NegativeExtentionList As Logic.FileSystem.Extention.Collection
        Public IsMultiSelect As Boolean
        Public IsPipeToStdIn As Boolean
        Public EntryTaskCommand As String

        ''' <summary>
        ''' Only the name is set; the extension lists stay Nothing, the flags False and the command
        ''' Nothing until assigned.
        ''' </summary>
        Public Sub New(ByRef NewName As String, Optional ByVal DefaultCompressSetting As ArchiveOptionConfigCollection = Nothing)
            Name = NewName
        End Sub

        Public Property Name As String Implements Logic.INamed.Name
            Get
                Return _Name
            End Get
            Set(value As String)
                _Name = value
            End Set
        End Property

        <Serializable()>
        Public Class Collection
            Inherits UniqueNamedList(Of EntryTaskPreset)
        End Class


    End Class

    Public Class ImagingOptionConfig

        ''' <summary>
        ''' Inclusive bounds enforced by the PermitPercent setter.
        ''' </summary>
        Public Const PermitPercentMax As Integer = 200
        Public Const PermitPercentMin As Integer = 3

        ''' <summary>
        ''' Defaults: a sampling count of 4, 75 percent, and both flags on.
        ''' </summary>
        Public SamplingCount As Integer = 4
        Private m_PermitPercent As Integer = 75
        Public IsPermitWideOnNarrow As Boolean = True
        Public IsDisplayProgress As Boolean = True
        Public Property PermitPercent As Integer
            Get
                Return m_PermitPercent
            End Get
            Set(value As Integer)
                ' Clamps into 3..200: Min first caps the value at 200, then Max raises it to at
                ' least 3. Example: 250 becomes 200, 1 becomes 3, 75 stays 75.
                m_PermitPercent = Math.Max(Math.Min(value, PermitPercentMax), PermitPercentMin)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Bundles read-only echo channels for item events, log lines and progress, plus helpers that
    ''' send the standard start, completion and exit sequences.
    ''' </summary>
    Public Class EchoingObject
        Public ReadOnly ArchiveItemCoverLoad As New ArchiveItemImageLoadArgs.Echoes
        Public ReadOnly ArchiveItemEntrySelected As New ArchiveItemEntrySelectedArgs.Echoes
        Public ReadOnly ArchiveItemRemoved As New ArchiveItemRemovedArgs.Echoes
        Public ReadOnly ArchiveItemScan As New ArchiveItemScanArgs.Echoes
        Public ReadOnly ArchiveItemSelected As New ArchiveItemSelectedArgs.Echoes
        Public ReadOnly Log As New AppendLogArgs.Echoes
        Public ReadOnly Progress As New ProgressArgs.Echoes

        ''' <summary>
        ''' Marks the end of a task: posts Completed as the progress outline, blanks the status
        ''' line, and resets progress to 0 with the default maximum of 0.
        ''' </summary>
        Public Sub TaskCompletedEcho()
            Log.Echo("Completed", AppendLogArgs.LogType.ProgressOutline)
            Log.Echo(String.Empty, AppendLogArgs.LogType.Status)
            Progress.Echo(0)
        End Sub
        ''' <summary>
        ''' Logs the exit reason only when it is non-blank, then posts Task Exited as the progress
        ''' outline; unlike TaskCompletedEcho it leaves status and progress as they were.
        ''' </summary>
        Public Sub TaskExitedEcho(Optional ByVal LogExitReason As String = Nothing)
            If Not String.IsNullOrWhiteSpace(LogExitReason) Then
                Log.Echo(LogExitReason, AppendLogArgs.LogType.Log)
            End If
            Log.Echo("Task Exited", AppendLogArgs.LogType.ProgressOutline)
        End Sub
        ''' <summary>
        ''' Shows the title as the status description, then clears outline and status with empty
        ''' strings and resets progress to 0, so text from a previous task does not linger.
        ''' </summary>
        Public Sub TaskStartEcho(ByVal TaskTitle As String)
            Log.Echo(TaskTitle, AppendLogArgs.LogType.StatusDescription)
            Log.Echo(String.Empty, AppendLogArgs.LogType.ProgressOutline)
            Log.Echo(String.Empty, AppendLogArgs.LogType.Status)
            Progress.Echo(0)
        End Sub
    End Class

    Public Class Locations
        ''' <summary>
        ''' Computed once when Locations is first used: config.xml joined under the user application
        ''' data path.
        ''' </summary>
        Public Shared ReadOnly ConfigurationPath As Path = Logic.FileSystem.JoinPathElements(ExecutingLocation.UserAppDataPath.ToString, "config.xml")

        Public Class OptionConfiguration
            Public LastLogPath As String

            Private m_WorkFolder As WorkingDirectory
            ''' <summary>
            ''' The setter turns Nothing into a new WorkingDirectory, so WorkFolder is never Nothing
            ''' after construction.
            ''' </summary>
            Public Property WorkFolder As WorkingDirectory
                Get
                    Return m_WorkFolder
                End Get
                Set(value As WorkingDirectory)
                    If value Is Nothing Then value = New WorkingDirectory
                    m_WorkFolder = value
                End Set
            End Property

            ''' <summary>
            ''' Assigning Nothing routes through the WorkFolder setter, which creates an empty
            ''' WorkingDirectory.
            ''' </summary>
            Public Sub New()
                WorkFolder = Nothing
            End Sub
        End Class
        ''' <summary>
        ''' Owns one working folder and a hidden temporary subfolder created under it; an open file
        ''' stream inside that subfolder is held until Close releases it and hands the subfolder to
        ''' DirectoryDelete.
        ''' </summary>
        Public Class WorkingDirectory

            'ワークディレクトリパス
            Private m_path As Path
            'ワークディレクトリ下一時ディレクトリパス
            Private m_temp As Path
            ''' <summary>
            ''' Stream on a randomly named file inside the temporary folder; kept open for the
            ''' object's lifetime and closed only in Close.
            ''' </summary>
            Private m_hLockFile As IO.Stream


            Public Property Path As Path
                Get
                    Return m_path
                End Get
                Set(value As Path)
                    ' Assigning an equal path returns early, so the existing temporary folder and
                    ' open file are kept.
                    If m_path IsNot Nothing AndAlso m_path.Equals(CType(value, PathBase)) Then Exit Property
                    ' Any other assignment first releases the old stream and temporary folder and
                    ' clears both paths.
                    Close()
                    ' Nothing, blank or non-existent folders leave an empty path and no temporary
                    ' folder, so IsReady then returns False.
                    If value Is Nothing OrElse value.IsNullOrWhiteSpace OrElse Not value.DirectoryExists() Then
                        m_path = String.Empty
                        Exit Property
                    End If
                    m_path = value
                    ' Picks a random name with its dot replaced by an underscore (for example
                    ' xk3j2a9q.v1m becomes xk3j2a9q_v1m), retrying until no folder of that name
                    ' exists under the path.
                    Do
                        m_temp = Logic.FileSystem.JoinPathElements(m_path.ToString, Replace(IO.Path.GetRandomFileName(), ".", "_"))
                    Loop While m_temp.DirectoryExists
                    Try
                        ' Marks the new folder Hidden by OR-ing the flag into its existing
                        ' attributes.
                        With IO.Directory.CreateDirectory(m_temp.ToString())
                            .Attributes = .Attributes Or IO.FileAttributes.Hidden
                        End With
                        ' Creates a randomly named file in the temporary folder and keeps the
                        ' returned stream open in m_hLockFile.
                        m_hLockFile = IO.File.Create(Logic.FileSystem.JoinPathElements(m_temp.ToString, IO.Path.GetRandomFileName()))
                    Catch ex As Exception
                        Throw
                    End Try

                End Set
            End Property
            Public ReadOnly Property TemporaryDir As Path
                Get
                    Return m_temp
                End Get
            End Property

            ''' <summary>
            ''' True only when both the working folder and its temporary folder exist on disk at the
            ''' moment of the call; nothing is cached.
            ''' </summary>
            Public ReadOnly Property IsReady As Boolean
                Get
                    If m_path Is Nothing OrElse Not m_path.DirectoryExists OrElse
                       m_temp Is Nothing OrElse Not m_temp.DirectoryExists Then
                        Return False
                    Else
                        Return True
                    End If
                End Get
            End Property
            ''' <summary>
            ''' The stream is closed before the delete because its open file sits inside that
            ''' folder; afterwards both paths are Nothing, so IsReady and Exists return False.
            ''' </summary>
            Public Sub Close()

                If m_hLockFile IsNot Nothing Then
                    m_hLockFile.Close()
                    m_hLockFile = Nothing
                End If
                DirectoryDelete(m_temp)
                m_path = Nothing
                m_temp = Nothing
            End Sub
            ''' <summary>
            ''' Checks only the working folder, not the temporary one, unlike IsReady.
            ''' </summary>
            Public Function Exists() As Boolean
                If m_path Is Nothing OrElse Not m_path.DirectoryExists Then
                    Return False
                Else
                    Return True
                End If
            End Function
        End Class
    End Class

    Public Class ProgressArgs

        Public nValue As Integer
        Public nMax As Integer

        Public Class Echoes
            Inherits Logic.Echoes(Of ProgressArgs)

            ''' <summary>
            ''' Wraps the two numbers in a new ProgressArgs and passes it to the base Echo; nMax is
            ''' 0 when omitted, as in Progress.Echo(0).
            ''' </summary>
            Public Sub Echo(ByVal nValue As Integer, Optional ByVal nMax As Integer = 0)
                Dim e As New ProgressArgs
                e.nValue = nValue
                e.nMax = nMax
                MyBase.Echo(e)
            End Sub
        End Class
    End Class
    Partial Public Class ShellIcon
        Implements IEnumerable

        ''' <summary>
        ''' Icon bitmaps keyed by HANDLE, filled entirely in the constructor.
        ''' </summary>
        Private ary As Generic.SortedDictionary(Of HANDLE, Bitmap)
        ''' <summary>
        ''' Built once during type initialisation; GetSingletonInstance always returns this same
        ''' object, and the protected constructor keeps outside code from creating others.
        ''' </summary>
        Private Shared ReadOnly instance As ShellIcon = New ShellIcon

        Public Shared Function GetSingletonInstance() As ShellIcon
            Return instance
        End Function
        ''' <summary>
        ''' Enumerates the sorted dictionary, so items arrive as key/value pairs in key order.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return ary.GetEnumerator()
        End Function
        ''' <summary>
        ''' Returns Nothing for a handle with no bitmap instead of throwing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal id As HANDLE) As Bitmap
            Get
                If ary.ContainsKey(id) Then
                    Return ary(id)
                End If
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' The first table maps each of three state icons to the handle for its faded version, the
        ''' second to the handle for its faded version with the cancel icon drawn on top.
        ''' </summary>
        Protected Sub New()
            Dim adict_Croms As New Generic.SortedDictionary(Of HANDLE, HANDLE)
            adict_Croms.Add(HANDLE.STATE_BATCMD, HANDLE.CANCEL_BATCMD)
            adict_Croms.Add(HANDLE.STATE_HASDELETE, HANDLE.CANCEL_HASDELETE)
            adict_Croms.Add(HANDLE.STATE_ISDELETE, HANDLE.CANCEL_ISDELETE)
            Dim adict_ReverseChroms As New Generic.SortedDictionary(Of HANDLE, HANDLE)
            adict_ReverseChroms.Add(HANDLE.STATE_BATCMD, HANDLE.CANCEL_BATCMD_SELECTED)
            adict_ReverseChroms.Add(HANDLE.STATE_HASDELETE, HANDLE.CANCEL_HASDELETE_SELECTED)
            adict_ReverseChroms.Add(HANDLE.STATE_ISDELETE, HANDLE.CANCEL_ISDELETE_SELECTED)
            With Me
                ary = New Generic.SortedDictionary(Of HANDLE, Bitmap)()
                ' Icons come from Shell.GetIconImageFromDLL by index and are converted to bitmaps;
                ' SortedDictionary.Add throws on a repeated key, so each handle can be added only
                ' once.
                .ary.Add(HANDLE.OPENAS_FILE, Shell.GetIconImageFromDLL(Nothing, 126, True).ToBitmap())
                .ary.Add(HANDLE.OPENAS_IMG, Shell.GetIconImageFromDLL(Nothing, 127, True).ToBitmap())
                .ary.Add(HANDLE.OPENAS_SND, Shell.GetIconImageFromDLL(Nothing, 128, True).ToBitmap())
                ' CANCEL and the three state icons read by the loop below must be added before it
                ' runs, because the loop looks them up by key.
                .ary.Add(HANDLE.CANCEL, Shell.GetIconImageFromDLL(Nothing, 109, True).ToBitmap())

                .ary.Add(HANDLE.START_EXEC, Shell.GetIconImageFromDLL(Nothing, &H18, True).ToBitmap())
                .ary.Add(HANDLE.START_SCAN, Shell.GetIconImageFromDLL(Nothing, &HB0, True).ToBitmap())

                .ary.Add(HANDLE.FS_FOLDER, Shell.GetIconImageFromDLL(Nothing, 4, True).ToBitmap())
                .ary.Add(HANDLE.FS_DRIVE, Shell.GetIconImageFromDLL(Nothing, 8, True).ToBitmap())
                .ary.Add(HANDLE.FS_CDROM, Shell.GetIconImageFromDLL(Nothing, 11, True).ToBitmap())
                .ary.Add(HANDLE.FS_NETWORK, Shell.GetIconImageFromDLL(Nothing, 9, True).ToBitmap())
                .ary.Add(HANDLE.FS_RAM, Shell.GetIconImageFromDLL(Nothing, 12, True).ToBitmap())
                .ary.Add(HANDLE.FS_REMOVABLE, Shell.GetIconImageFromDLL(Nothing, 7, True).ToBitmap())

                .ary.Add(HANDLE.STATE_BATCMD, Shell.GetIconImageFromDLL(Nothing, &HA9, True).ToBitmap())
                .ary.Add(HANDLE.STATE_HASDELETE, Shell.GetIconImageFromDLL(Nothing, &H20, True).ToBitmap())
                ' The checked and filter state icons are rescaled to 12 by 12 pixels.
                .ary.Add(HANDLE.STATE_ISCHECKED, New Bitmap(Shell.GetIconImageFromDLL(Nothing, &H89, True).ToBitmap(), 12, 12))
                .ary.Add(HANDLE.STATE_ISDELETE, Shell.GetIconImageFromDLL(Nothing, &H83, True).ToBitmap())
                .ary.Add(HANDLE.STATE_ISFILTER, New Bitmap(Shell.GetIconImageFromDLL(Nothing, &H92, True).ToBitmap(), 12, 12))

                ' Identity colour matrix except alpha scaled by 0.5, so images drawn with ia keep
                ' their colours but come out half transparent.
                Dim cm As New System.Drawing.Imaging.ColorMatrix
                Dim ia As New System.Drawing.Imaging.ImageAttributes
                cm.Matrix00 = 1.0F
                cm.Matrix11 = 1.0F
                cm.Matrix22 = 1.0F
                cm.Matrix33 = 0.5F
                cm.Matrix44 = 1.0F
                ia.SetColorMatrix(cm)
                Dim iconSize As Size
                For Each Key As HANDLE In adict_Croms.Keys
                    ' The canvas takes the larger width and height of the state icon and the
                    ' cancel icon. Example: a 16x16 state icon with a 32x32 cancel icon gives a
                    ' 32x32 canvas, with the icon drawn at offset (8, 8).
                    iconSize.Width = Math.Max(Me.ary(Key).Width, Me.ary(HANDLE.CANCEL).Width)
                    iconSize.Height = Math.Max(Me.ary(Key).Height, Me.ary(HANDLE.CANCEL).Height)
                    Dim bmp As Bitmap = New Bitmap(iconSize.Width, iconSize.Height)
                    Dim gr As Graphics = Graphics.FromImage(bmp)
                    ' Color.FromArgb(&HFFFFFF) has alpha 0, so this fill is fully transparent and,
                    ' under default source-over blending, leaves the pixels unchanged.
                    gr.FillRectangle(New SolidBrush(Color.FromArgb(&HFFFFFF)), 0, 0, bmp.Width, bmp.Height)
                    ' Centres the state icon; Fix truncates odd differences, e.g. a 16 pixel icon
                    ' on a 31 pixel canvas lands at offset 7.
                    Dim ImagedRect As New Rectangle(CInt(Fix((bmp.Width - Me.ary(Key).Width) / 2)), CInt(Fix((bmp.Height - Me.ary(Key).Height) / 2)), Me.ary(Key).Width, Me.ary(Key).Height)
                    gr.DrawImage(Me.ary(Key), ImagedRect, 0, 0, Me.ary(Key).Width, Me.ary(Key).Height, GraphicsUnit.Pixel, ia)
                    gr.Dispose() : gr = Nothing
                    ' The faded, centred icon is stored under the matching handle from
                    ' adict_Croms.
                    .ary.Add(adict_Croms(Key), bmp)

                    ' Starts from a copy of the faded canvas, so the transparent fill keeps the
                    ' faded icon. The cancel icon is then drawn centred on top without ia, at full
                    ' opacity, and the result is stored under the adict_ReverseChroms handle.
                    Dim cancelbmp As Bitmap = New Bitmap(bmp)
                    gr = Graphics.FromImage(cancelbmp)
                    gr.FillRectangle(New SolidBrush(Color.FromArgb(&HFFFFFF)), 0, 0, cancelbmp.Width, cancelbmp.Height)
                    Dim cancelrect As New Rectangle(CInt(Fix((cancelbmp.Width - .ary(HANDLE.CANCEL).Width) / 2)), CInt(Fix((cancelbmp.Height - .ary(HANDLE.CANCEL).Height) / 2)), .ary(HANDLE.CANCEL).Width, .ary(HANDLE.CANCEL).Height)
                    gr.DrawImage(.ary(HANDLE.CANCEL), cancelrect, 0, 0, cancelrect.Width, cancelrect.Height, GraphicsUnit.Pixel)
                    gr.Dispose() : gr = Nothing
                    .ary.Add(adict_ReverseChroms(Key), cancelbmp)
                Next

            End With

        End Sub
    End Class
End Class
