' Defines nested types of AppBase for the archive tool: a generic archive-process base that keeps
' its own clone of a config, a helper that resolves compression paths, event-argument classes,
' option and preset settings, and the persisted application configuration. Each event-argument
' class has an Echoes subclass that packs values into a new argument object and passes it to the
' inherited Echo. ArchiveItemScanArgs pairs a path with a PayloadData object. PayloadData keeps an
' item's status, error and user flags as bits of a single PDTASK value, m_Task. Until
' FileInformationFlush has run, FileExists and DirExists report True because their error bits
' start cleared. Configuration forwards its properties to the wrapped ApplicationConfigurations in
' g, which ImportFromXml replaces or rebuilds.
Imports Logic.Extensions
Imports Logic

Partial Public Class AppBase

  Partial Public Class ArchiveProcess
    Implements IAppBase

    ''' <summary>
    ''' Generic process bound to a config type. The constructor clones the given config, so later
    ''' edits to the caller's object do not reach BaseConfig.
    ''' </summary>
    Public Class Impl(Of TConfig As AppBase.ArchiveOptionConfig)
      Inherits AppBase.ArchiveProcess

      ''' <summary>
      ''' Stays Nothing when the constructor receives no config.
      ''' </summary>
      Protected BaseConfig As TConfig = Nothing

      Public Sub New(ByVal src As TConfig, ByVal AppBase As AppBase, Optional ByVal IsStopReq As Logic.Threading.SignalHandler = Nothing)
        If src IsNot Nothing Then
          ' The clone is cast back to TConfig with CType, so Clone must return an object of that
          ' type or the cast throws.
          Me.BaseConfig = CType(src.Clone(), TConfig)
        End If
        Me.AppBase = AppBase
        ' The stop-request delegate is assigned only when one is passed. Otherwise
        ' IsStopRequestedDelegate is left as it was.
        If IsStopReq IsNot Nothing Then
          Me.IsStopRequestedDelegate = IsStopReq
        End If
      End Sub

      ''' <summary>
      ''' Resolves the three paths a compression step needs: the folder to work in, the archive file
      ''' to write and the source folder.
      ''' </summary>
      Protected Class CompressPathInfo
        Public WorkingDir As Logic.FileSystem.Path
        Public DestArcPath As Logic.FileSystem.Path
        Public SrcDir As Logic.FileSystem.Path

        ''' <summary>
        ''' A destination that has an extension is taken as the archive file itself, and its parent
        ''' becomes WorkingDir. A destination without one is taken as a folder, and the archive is
        ''' named from the source path with Ext as its extension. Example: "D:\out\a.zip" gives the
        ''' working folder "D:\out" and the archive "D:\out\a.zip".
        ''' </summary>
        Public Sub New(ByVal DestDirOrArcPath As Logic.FileSystem.Path, ByVal SourceDir As Logic.FileSystem.Path, ByVal Ext As Logic.FileSystem.Extention)
          Dim DestPath As Logic.FileSystem.Path
          Dim SrcPath As Logic.FileSystem.Path = SourceDir
          Me.SrcDir = SrcPath.ToString
          DestPath = DestDirOrArcPath
          Try
            If DestPath.HasExtention Then
              Me.WorkingDir = DestPath.Parent.ToString
              Me.DestArcPath = DestPath.ToString
            Else
              Me.WorkingDir = DestPath.ToString
              DestPath.Name = SrcPath
              DestPath.Extention = Ext
              Me.DestArcPath = DestPath.ToString
            End If
          Catch e As Exception
            Me.WorkingDir = String.Empty
            Me.DestArcPath = String.Empty
          End Try
        End Sub

        ''' <summary>
        ''' True only when the working folder and the source folder both exist and the archive path
        ''' has a non-blank name. It does not check whether the archive file itself already exists.
        ''' </summary>
        Public Function Exists() As Boolean
          If Not Me.WorkingDir.DirectoryExists OrElse Not Me.SrcDir.DirectoryExists OrElse Me.DestArcPath.Name.IsNullOrWhiteSpace Then
            Return False
          End If
          Return True
        End Function
      End Class
    End Class
  End Class

#Region "イベントオブジェクト"

  ''' <summary>
  ''' One log message together with the kind that tells where it is shown.
  ''' </summary>
  Public Class AppendLogArgs
    Public Log As String
    Public t As AppBase.AppendLogArgs.LogType

    ''' <summary>
    ''' Maps each LogType to a value inside the serializable wrapper's g. Configuration.LogFilter
    ''' uses it with Boolean?.
    ''' </summary>
    Public Class LogTypeDictionary(Of T)
      Inherits Logic.SerializableCollections.ProtectedSerializable(Of Logic.SerializableCollections.Dictionary(Of AppBase.AppendLogArgs.LogType, T))

      Default Public Property Item(ByVal key As AppBase.AppendLogArgs.LogType) As T
        Get
          ' A missing dictionary or key returns Nothing. For Boolean? that is Nothing, not False.
          If Me.g IsNot Nothing AndAlso Me.g.ContainsKey(key) Then
            Return Me.g(key)
          End If
          Return Nothing
        End Get
        Set(value As T)
          ' The first write creates the dictionary. Later writes add the key or replace its value.
          If Me.g Is Nothing Then
            Me.g = New Logic.SerializableCollections.Dictionary(Of AppBase.AppendLogArgs.LogType, T)
          End If
          Me.g(key) = value
        End Set
      End Property
    End Class

    Public Class Echoes
      Inherits Logic.Echoes(Of AppBase.AppendLogArgs)

      ''' <summary>
      ''' Convenience overload that builds the argument object. The log type defaults to Log.
      ''' </summary>
      Public Overloads Sub Echo(ByVal log As String, Optional ByVal t As AppBase.AppendLogArgs.LogType = AppBase.AppendLogArgs.LogType.Log)
        Dim args As New AppBase.AppendLogArgs
        args.Log = New String(log)
        args.t = t
        Me.Echo(args)
      End Sub

      ''' <summary>
      ''' Sends two messages in this order: the file name as ProgressOutline, then the full path as
      ''' Status.
      ''' </summary>
      Public Sub EchoProgressOutline(ByVal Path As Logic.FileSystem.Path)
        Me.Echo(Path.Name.ToString, AppBase.AppendLogArgs.LogType.ProgressOutline)
        Me.Echo(Path.ToString, AppBase.AppendLogArgs.LogType.Status)
      End Sub
    End Class

    ''' <summary>
    ''' Explicit integer values for the log kinds. These are the keys of LogTypeDictionary.
    ''' </summary>
    Public Enum LogType As Integer
      Log = 0
      Status = 1
      StatusDescription = 2
      ConsoleOut = 3
      ProgressOutline = 4
    End Enum
  End Class

  ''' <summary>
  ''' Event data for an image read from an archive entry, with the sampling progress as a count out
  ''' of a maximum.
  ''' </summary>
  Public Class ArchiveItemImageLoadArgs
    Public ArchivePath As String
    Public EntryPath As String
    Public SamplingProgressCount As Integer
    Public SamplingProgressCountMax As Integer
    Public StreamedImage As Logic.Graphics.StreamedImage

    Public Class Echoes
      Inherits Logic.Echoes(Of AppBase.ArchiveItemImageLoadArgs)

      ''' <summary>
      ''' The parameter order differs from the field order: the image comes before the two counts.
      ''' </summary>
      Public Overloads Sub Echo(ByVal ArchivePath As String, ByVal EntryPath As String, ByVal Image As Logic.Graphics.StreamedImage, ByVal SamplingProgressCount As Integer, ByVal SamplingProgressCountMax As Integer)
        Dim args As New AppBase.ArchiveItemImageLoadArgs
        args.ArchivePath = ArchivePath
        args.EntryPath = EntryPath
        args.SamplingProgressCount = SamplingProgressCount
        args.SamplingProgressCountMax = SamplingProgressCountMax
        args.StreamedImage = Image
        Me.Echo(args)
      End Sub
    End Class
  End Class

  ''' <summary>
  ''' Names the archive and the entry inside it that was selected.
  ''' </summary>
  Public Class ArchiveItemEntrySelectedArgs
    Public ArchivePath As String
    Public EntryPath As String

    Public Class Echoes
      Inherits Logic.Echoes(Of AppBase.ArchiveItemEntrySelectedArgs)

      Public Overloads Sub Echo(ByVal ArchivePath As String, ByVal EntryPath As String)
        Dim args As New AppBase.ArchiveItemEntrySelectedArgs
        args.ArchivePath = ArchivePath
        args.EntryPath = EntryPath
        Me.Echo(args)
      End Sub
    End Class
  End Class

  ''' <summary>
  ''' Carries only the path of the archive item that was removed.
  ''' </summary>
  Public Class ArchiveItemRemovedArgs
    Public Path As String

    Public Class Echoes
      Inherits Logic.Echoes(Of AppBase.ArchiveItemRemovedArgs)

      Public Overloads Sub Echo(ByVal Path As String)
        Dim args As New AppBase.ArchiveItemRemovedArgs
        args.Path = Path
        Me.Echo(args)
      End Sub
    End Class
  End Class

#Region "ファイル読込イベントオブジェクト"
  ''' <summary>
  ''' One scanned item: its path and its PayloadData state.
  ''' </summary>
  Public Class ArchiveItemScanArgs
    Public Path As Logic.FileSystem.Path
    Public Data As AppBase.ArchiveItemScanArgs.PayloadData

    Public Sub New()
      Me.Path = Nothing
      Me.Data = Nothing
    End Sub
    ''' <summary>
    ''' Copy constructor. Path is assigned as the same reference, while Data is rebuilt through
    ''' PayloadData's copy constructor. A Nothing source leaves both fields Nothing.
    ''' </summary>
    Public Sub New(ByVal src As AppBase.ArchiveItemScanArgs)
      Me.New()
      If src IsNot Nothing Then
        Me.Path = src.Path
        Me.Data = New AppBase.ArchiveItemScanArgs.PayloadData(src.Data)
      End If
    End Sub
    ''' <summary>
    ''' A Nothing or blank path is stored as an empty path. Data starts with only the task bits
    ''' given in t.
    ''' </summary>
    Public Sub New(ByVal setPath As Logic.FileSystem.Path, Optional ByVal t As AppBase.PDTASK = AppBase.PDTASK.BIT_NONE)
      Me.New()
      If setPath Is Nothing OrElse setPath.IsNullOrWhiteSpace Then
        Me.Path = String.Empty
      Else
        '内部にコピーを作ってフラグメントの変更に影響されないようにする
        Me.Path = New Logic.FileSystem.Path(setPath.ToString)
      End If
      Me.Data = New AppBase.ArchiveItemScanArgs.PayloadData(t)
    End Sub
    ''' <summary>
    ''' Stores both arguments exactly as given, with no copying and no Nothing handling.
    ''' </summary>
    Public Sub New(ByVal Path As Logic.FileSystem.Path, ByVal Data As AppBase.ArchiveItemScanArgs.PayloadData)
      Me.Path = Path
      Me.Data = Data
    End Sub
    ''' <summary>
    ''' Uses Object.Equals, so the Path type's Equals override decides the result. It is True when
    ''' both are Nothing.
    ''' </summary>
    Public Function PathEquals(ByVal src As String) As Boolean
      Return Object.Equals(Me.Path, src)
    End Function
    ''' <summary>
    ''' Both accessors go through Data, which the parameterless constructor leaves Nothing. The
    ''' setter changes the folder attribute on disk, and Data then refreshes its bits for Path.
    ''' </summary>
    Public Property DirHidden As Boolean
      Get
        Return Me.Data.DirHidden
      End Get
      Set(value As Boolean)
        Me.Data.DirHidden(Me.Path) = value
      End Set
    End Property
    ''' <summary>
    ''' Same pattern as DirHidden, but for the item's own file attribute.
    ''' </summary>
    Public Property FileHidden As Boolean
      Get
        Return Me.Data.FileHidden
      End Get
      Set(value As Boolean)
        Me.Data.FileHidden(Me.Path) = value
      End Set
    End Property

    ''' <summary>
    ''' Orders items by Path. The same reference compares equal, and a Nothing x sorts first.
    ''' </summary>
    Public Class Comparer
      Implements System.Collections.Generic.IComparer(Of AppBase.ArchiveItemScanArgs)

      Public Function Compare(ByVal x As AppBase.ArchiveItemScanArgs, ByVal y As AppBase.ArchiveItemScanArgs) As Integer Implements System.Collections.Generic.IComparer(Of AppBase.ArchiveItemScanArgs).Compare
        If x Is y Then
          Return 0
        End If
        If x Is Nothing Then
          Return -1
        End If
        ' When y is Nothing, Nothing is passed to Path.CompareTo, and that method then decides the
        ' order.
        Return x.Path.CompareTo(If(y Is Nothing, Nothing, y.Path))
      End Function
    End Class

#Region "各種フラグ"
    ''' <summary>
    ''' Per-item state. Every IsX property sets its bit with Or and clears it with And Not, leaving
    ''' the other bits of m_Task untouched.
    ''' </summary>
    Public Class PayloadData
      ''' <summary>問題なあったアイテム、情報の存在の有無に限らず、タスクに挙げたまま処理中のアイテムは含む</summary>
      ''' <remarks></remarks>
      Private m_Task As AppBase.PDTASK
      Public FileSize As Long
      Public DriveType As System.IO.DriveType
      Public CreationTime As DateTime
      Public LastAccessTime As DateTime
      Public LastWriteTime As DateTime
      ''' <summary>プリセット名</summary>
      ''' <remarks>設定が義務付けられます</remarks>
      Public PresetName As String
      ''' <summary>ミラーファイルパス</summary>
      ''' <remarks>設定が義務付けられます</remarks>
      Public MirrorArchivePath As String
      ''' <remarks>情報不明時は、null(Nothing)</remarks>
      Public DeleteFiles As Logic.FileSystem.Path.Collection
      ''' <summary>
      ''' Placed between a label and its value in TextInformation.
      ''' </summary>
      Private Const InformationMsgSep As String = "="
      ''' <summary>
      ''' Each set bit found here adds its fixed message to TextInformation, whatever the other
      ''' fields hold.
      ''' </summary>
      Private Shared ReadOnly TextInfErrAndStatusMsg As New System.Collections.Generic.Dictionary(Of AppBase.PDTASK, String) From _
{
  {AppBase.PDTASK.ERR_FILENOTEXISTS, "ファイルが見つかりません"},
  {AppBase.PDTASK.ERR_INVALID_CMD, "スキャンコマンドの解析エラー、または置換できないキーワード"},
  {AppBase.PDTASK.ERR_SCANCMD, "スキャンコマンドの実行エラー"},
  {AppBase.PDTASK.ERR_SCANCMD_INVALIDEXIT, "スキャンコマンドの異常終了"},
  {AppBase.PDTASK.DELETE, "削除対象"}
}
      ''' <summary>
      ''' Labels that TextInformation prints together with a value: the preset name or the list of
      ''' files to delete.
      ''' </summary>
      Private Shared ReadOnly TextInfMsg As New System.Collections.Generic.SortedDictionary(Of AppBase.PDTASK, String) From _
{
  {AppBase.PDTASK.USERCMD, "プリセット"},
  {AppBase.PDTASK.HASDELETE, "削除するファイル"}
}

      Public ReadOnly Property Task As AppBase.PDTASK
        Get
          Return Me.m_Task
        End Get
      End Property

      ''' <summary>
      ''' Defaults: no bits, size 0, Unknown drive, DateTime.MinValue for every time, empty strings
      ''' and no delete list.
      ''' </summary>
      Public Sub New()
        Me.m_Task = AppBase.PDTASK.BIT_NONE
        Me.FileSize = 0
        Me.DriveType = System.IO.DriveType.Unknown
        Me.CreationTime = DateTime.MinValue
        Me.LastAccessTime = DateTime.MinValue
        Me.LastWriteTime = DateTime.MinValue
        Me.PresetName = String.Empty
        Me.MirrorArchivePath = String.Empty
        Me.DeleteFiles = Nothing
      End Sub
      Public Sub New(ByVal t As AppBase.PDTASK)
        Me.New()
        Me.m_Task = t
      End Sub
      ''' <summary>
      ''' Copies the task bits and scalar fields, and makes new string instances. DeleteFiles is
      ''' rebuilt as a new collection only when the source has entries, so an empty source list
      ''' becomes Nothing.
      ''' </summary>
      Public Sub New(ByVal src As AppBase.ArchiveItemScanArgs.PayloadData)
        Me.New()
        If src IsNot Nothing Then
          Me.m_Task = src.Task
          Me.FileSize = src.FileSize
          Me.DriveType = src.DriveType
          Me.CreationTime = src.CreationTime
          Me.LastAccessTime = src.LastAccessTime
          Me.LastWriteTime = src.LastWriteTime
          Me.PresetName = New String(src.PresetName)
          Me.MirrorArchivePath = New String(src.MirrorArchivePath)
          Me.DeleteFiles = Nothing
          If src.DeleteFiles IsNot Nothing AndAlso 0 < src.DeleteFiles.Count Then
            Me.DeleteFiles = New Logic.FileSystem.Path.Collection
            For Each f As String In src.DeleteFiles
              Me.DeleteFiles.Add(f)
            Next
          End If
        End If
      End Sub

      ''' <summary>
      ''' Joins the messages with spaces: error and status messages first, then the preset, then the
      ''' delete list. Example: USERCMD and ERR_SCANCMD with preset "A" give スキャンコマンドの実行エラー
      ''' プリセット="A".
      ''' </summary>
      Public ReadOnly Property TextInformation As String
        Get
          Dim msgs As New System.Collections.Generic.List(Of String)
          For Each key As AppBase.PDTASK In TextInfErrAndStatusMsg.Keys
            ' The test requires every bit of key to be set in Task.
            If (Me.Task And key) = key Then
              msgs.Add(TextInfErrAndStatusMsg(key))
            End If
          Next
          ' The preset is listed only when the USERCMD bit is set and PresetName is not blank.
          If (Me.Task And AppBase.PDTASK.USERCMD) = AppBase.PDTASK.USERCMD And Not String.IsNullOrWhiteSpace(Me.PresetName) Then
            msgs.Add(String.Format("{0}{1}""{2}""", TextInfMsg(AppBase.PDTASK.USERCMD), InformationMsgSep, Me.PresetName))
          End If
          ' Example: HASDELETE set with files a and b gives 削除するファイル(2)=a,b. A Nothing or empty
          ' list adds nothing, even when the bit is set.
          If (Me.Task And AppBase.PDTASK.HASDELETE) = AppBase.PDTASK.HASDELETE And Not Me.DeleteFiles Is Nothing AndAlso 0 < Me.DeleteFiles.Count Then
            msgs.Add(String.Format("{0}({1}){2}{3}", TextInfMsg(AppBase.PDTASK.HASDELETE), Me.DeleteFiles.Count, InformationMsgSep, String.Join(",", Me.DeleteFiles)))
          End If
          Return String.Join(" ", msgs)
        End Get
      End Property

      ''' <summary>
      ''' Rebuilds the file and folder state for Path and returns this same instance, so calls can
      ''' be chained. Only HIDDEN_DIR, HIDDEN_FILE, ERR_DIRNOTEXISTS and ERR_FILENOTEXISTS are
      ''' recomputed. The delete, filter, user command, check and cancel bits are kept.
      ''' </summary>
      Public Function FileInformationFlush(ByVal Path As Logic.FileSystem.Path) As AppBase.ArchiveItemScanArgs.PayloadData
        ' Assigning Nothing gives 0, DriveType.Unknown and DateTime.MinValue, the same values as
        ' the constructor.
        Me.FileSize = Nothing
        Me.DriveType = Nothing
        Me.CreationTime = Nothing
        Me.LastAccessTime = Nothing
        Me.LastWriteTime = Nothing

        ' All four recomputed bits are cleared first, so a result from an earlier flush cannot
        ' survive a later one.
        Me.m_Task = Me.m_Task And Not AppBase.PDTASK.ERR_DIRNOTEXISTS
        Me.m_Task = Me.m_Task And Not AppBase.PDTASK.HIDDEN_DIR
        Me.m_Task = Me.m_Task And Not AppBase.PDTASK.ERR_FILENOTEXISTS
        Me.m_Task = Me.m_Task And Not AppBase.PDTASK.HIDDEN_FILE

        Try
          ' ERR_DIRNOTEXISTS is the bit DirExists reads. It is set here when the parent folder is
          ' missing or its attributes cannot be read.
          Dim PathDir As Logic.FileSystem.Path = Path.Parent
          ' A missing parent folder is routed through the Catch block by throwing, which sets
          ' ERR_DIRNOTEXISTS.
          If Not PathDir.DirectoryExists Then
            Throw New System.ApplicationException
          End If
          ' A root folder is not checked for the hidden attribute, so it never gets HIDDEN_DIR.
          If Not PathDir.IsRootOnly Then
            Dim sysFileInf As System.IO.FileAttributes = System.IO.File.GetAttributes(PathDir.ToString)
            '隠し属性が設定されている場合
            If (sysFileInf And System.IO.FileAttributes.Hidden) = System.IO.FileAttributes.Hidden Then
              Me.m_Task = Me.m_Task Or AppBase.PDTASK.HIDDEN_DIR
            End If
          End If
        Catch ex As Exception
          Me.m_Task = Me.m_Task Or AppBase.PDTASK.ERR_DIRNOTEXISTS
        End Try
        ' The drive type is read only when the folder step succeeded. An exception here is
        ' rethrown, so the method exits with the bits computed up to this point.
        If Me.DirExists Then
          Try
            Me.DriveType = (New System.IO.DriveInfo(Path.ToString)).DriveType
          Catch ex As Exception
            Throw
          End Try
        End If

        Try
          ' The file step is skipped when the folder is missing. In that case ERR_FILENOTEXISTS is
          ' set as well, so a missing folder always also reports the file as missing.
          If (Me.m_Task And AppBase.PDTASK.ERR_DIRNOTEXISTS) = AppBase.PDTASK.ERR_DIRNOTEXISTS OrElse Not Path.FileExists Then
            Throw New System.ApplicationException
          End If

          Dim sysFileInf As System.IO.FileInfo = New System.IO.FileInfo(Path.ToString)
          Me.FileSize = sysFileInf.Length
          Me.CreationTime = sysFileInf.CreationTime
          Me.LastAccessTime = sysFileInf.LastAccessTime
          Me.LastWriteTime = sysFileInf.LastWriteTime
          If (sysFileInf.Attributes And System.IO.FileAttributes.Hidden) = System.IO.FileAttributes.Hidden Then
            Me.m_Task = Me.m_Task Or AppBase.PDTASK.HIDDEN_FILE
          End If

        Catch ex As Exception
          ' ERR_FILENOTEXISTS is the bit FileExists reads. Any failure while reading file
          ' details lands here, even if some fields were already filled.
          Me.m_Task = Me.m_Task Or AppBase.PDTASK.ERR_FILENOTEXISTS
        End Try
        ' Returns the same instance so calls can be chained.
        Return Me
      End Function
      ''' <summary>
      ''' Reads the error bit only. On a new instance that was never flushed, the bit is clear and
      ''' this returns True.
      ''' </summary>
      Public ReadOnly Property FileExists As Boolean
        Get
          Return Not ((Me.m_Task And AppBase.PDTASK.ERR_FILENOTEXISTS) = AppBase.PDTASK.ERR_FILENOTEXISTS)
        End Get
      End Property
      ''' <remarks>ファイルが見つからないときに false を返す</remarks>
      Public ReadOnly Property FileHidden As Boolean
        Get
          Return (Me.m_Task And AppBase.PDTASK.HIDDEN_FILE) = AppBase.PDTASK.HIDDEN_FILE
        End Get
      End Property
      ''' <remarks>ファイルが見つからないときに空行動</remarks>
      Public WriteOnly Property FileHidden(ByVal Path As Logic.FileSystem.Path) As Boolean
        Set(value As Boolean)
          If Path.Exists Then
            Try
              Dim sysFileAtt As System.IO.FileAttributes
              sysFileAtt = System.IO.File.GetAttributes(Path.ToString)
              If value Then
                '可視属性を隠し属性
                sysFileAtt = sysFileAtt Or System.IO.FileAttributes.Hidden
              Else
                '隠し属性を可視属性
                sysFileAtt = sysFileAtt And Not System.IO.FileAttributes.Hidden
              End If
              System.IO.File.SetAttributes(Path.ToString, sysFileAtt)
            Catch ex As Exception
            End Try
          End If
          Me.FileInformationFlush(Path)
        End Set
      End Property
      Public ReadOnly Property DirExists As Boolean
        Get
          Return Not ((Me.m_Task And AppBase.PDTASK.ERR_DIRNOTEXISTS) = AppBase.PDTASK.ERR_DIRNOTEXISTS)
        End Get
      End Property
      Public ReadOnly Property DirHidden As Boolean
        Get
          Return (Me.m_Task And AppBase.PDTASK.HIDDEN_DIR) = AppBase.PDTASK.HIDDEN_DIR
        End Get
      End Property
      ''' <remarks>ディレクトリが見つからないときに空行動</remarks>
      Public WriteOnly Property DirHidden(ByVal FilePath As Logic.FileSystem.Path) As Boolean
        Set(value As Boolean)
          Dim PathDir As Logic.FileSystem.Path = FilePath.Parent
          If PathDir.DirectoryExists Then
            Try
              Dim sysFileAtt As System.IO.FileAttributes
              sysFileAtt = System.IO.File.GetAttributes(PathDir.ToString)
              If value Then
                '可視属性を隠し属性
                sysFileAtt = sysFileAtt Or System.IO.FileAttributes.Hidden
              Else
                '隠し属性を可視属性
                sysFileAtt = sysFileAtt And Not System.IO.FileAttributes.Hidden
              End If
              System.IO.File.SetAttributes(PathDir.ToString, sysFileAtt)
            Catch ex As Exception
            End Try
            Me.FileInformationFlush(FilePath.ToString)
          End If
        End Set
      End Property
#Region "フィルタ"
      ''' <summary>
      ''' Marks the item as excluded by a filter. FileInformationFlush does not touch this bit.
      ''' </summary>
      Public Property IsFilter As Boolean
        Set(value As Boolean)
          If value Then
            Me.m_Task = Me.m_Task Or AppBase.PDTASK.FILTERED
          Else
            Me.m_Task = Me.m_Task And Not AppBase.PDTASK.FILTERED
          End If
        End Set
        Get
          Return (Me.m_Task And AppBase.PDTASK.FILTERED) = AppBase.PDTASK.FILTERED
        End Get
      End Property
#End Region
#Region "削除"
      ''' <summary>
      ''' The DELETE bit, which TextInformation reports as 削除対象.
      ''' </summary>
      Public Property IsDelete As Boolean
        Set(value As Boolean)
          If value Then
            Me.m_Task = Me.m_Task Or AppBase.PDTASK.DELETE
          Else
            Me.m_Task = Me.m_Task And Not AppBase.PDTASK.DELETE
          End If
        End Set
        Get
          Return (Me.m_Task And AppBase.PDTASK.DELETE) = AppBase.PDTASK.DELETE
        End Get
      End Property
#End Region
#Region "ユーザコマンド"
      ''' <summary>
      ''' The USERCMD bit. TextInformation shows the preset only while it is set.
      ''' </summary>
      Public Property IsUserCmd As Boolean
        Set(value As Boolean)
          If value Then
            Me.m_Task = Me.m_Task Or AppBase.PDTASK.USERCMD
          Else
            Me.m_Task = Me.m_Task And Not AppBase.PDTASK.USERCMD
          End If
        End Set
        Get
          Return (Me.m_Task And AppBase.PDTASK.USERCMD) = AppBase.PDTASK.USERCMD
        End Get
      End Property
#End Region
#Region "削除ファイルあり"
      '''<summary>削除対象ありフラグ</summary>
      Public Property HasDelete As Boolean
        Set(value As Boolean)
          If value Then
            Me.m_Task = Me.m_Task Or AppBase.PDTASK.HASDELETE
          Else
            Me.m_Task = Me.m_Task And Not AppBase.PDTASK.HASDELETE
          End If
        End Set
        Get
          Return Me.DeleteFiles IsNot Nothing AndAlso (0 < Me.DeleteFiles.Count And
                                                       (Me.m_Task And AppBase.PDTASK.HASDELETE) = AppBase.PDTASK.HASDELETE)
        End Get
      End Property
#End Region
#Region "ユーザーチェック済"
      '''<summary>ユーザーチェック済</summary>
      Public Property IsUserChecked As Boolean
        Set(value As Boolean)
          If value Then
            Me.m_Task = Me.m_Task Or AppBase.PDTASK.USERCHECKED
          Else
            '特に指定しない限りbfalse
            Me.m_Task = Me.m_Task And Not AppBase.PDTASK.USERCHECKED
          End If
        End Set
        Get
          Return (Me.m_Task And AppBase.PDTASK.USERCHECKED) = AppBase.PDTASK.USERCHECKED
        End Get
      End Property
#End Region
#Region "エラー"
      '''<summary>エラー</summary>
      Public Property IsErrInvalidCmd As Boolean
        Set(value As Boolean)
          If value Then
            Me.m_Task = Me.m_Task Or AppBase.PDTASK.ERR_INVALID_CMD
          Else
            Me.m_Task = Me.m_Task And Not AppBase.PDTASK.ERR_INVALID_CMD
          End If
        End Set
        Get
          Return (Me.m_Task And AppBase.PDTASK.ERR_INVALID_CMD) = AppBase.PDTASK.ERR_INVALID_CMD
        End Get
      End Property
#End Region
#Region "スキャンコマンドエラー"
      '''<summary>スキャンコマンドエラー</summary>
      Public Property IsErrScanCmd As Boolean
        Set(value As Boolean)
          If value Then
            Me.m_Task = Me.m_Task Or AppBase.PDTASK.ERR_SCANCMD
          Else
            Me.m_Task = Me.m_Task And Not AppBase.PDTASK.ERR_SCANCMD
          End If
        End Set
        Get
          Return (Me.m_Task And AppBase.PDTASK.ERR_SCANCMD) = AppBase.PDTASK.ERR_SCANCMD
        End Get
      End Property
      ''' <summary>
      ''' Set when the scan command ends abnormally. It has its own message in TextInformation.
      ''' </summary>
      Public Property IsErrScanCmdInvalidExit As Boolean
        Set(value As Boolean)
          If value Then
            Me.m_Task = Me.m_Task Or AppBase.PDTASK.ERR_SCANCMD_INVALIDEXIT
          Else
            Me.m_Task = Me.m_Task And Not AppBase.PDTASK.ERR_SCANCMD_INVALIDEXIT
          End If
        End Set
        Get
          Return (Me.m_Task And AppBase.PDTASK.ERR_SCANCMD_INVALIDEXIT) = AppBase.PDTASK.ERR_SCANCMD_INVALIDEXIT
        End Get
      End Property
#End Region
#Region "キャンセル"
      '''<summary>キャンセル申請あり</summary>
      Public Property IsUserCanceled As Boolean
        Set(value As Boolean)
          If value Then
            Me.m_Task = Me.m_Task Or AppBase.PDTASK.USERCANCEL
          Else
            Me.m_Task = Me.m_Task And Not AppBase.PDTASK.USERCANCEL
          End If
        End Set
        Get
          Return (Me.m_Task And AppBase.PDTASK.USERCANCEL) = AppBase.PDTASK.USERCANCEL
        End Get
      End Property
#End Region
    End Class
#End Region

    ''' <summary>
    ''' Has no convenience overload, so callers build the ArchiveItemScanArgs object themselves.
    ''' </summary>
    Public Class Echoes
      Inherits Logic.Echoes(Of AppBase.ArchiveItemScanArgs)
    End Class
  End Class
#End Region

#Region "抽象処理済アーカイブインフロード完了イベント"
  ''' <summary>
  ''' Result of loading an archive's entry list: the archive path, the result code and the entries
  ''' that were read.
  ''' </summary>
  Public Class ArchiveItemSelectedArgs
    Public Path As String
    Public ExitCode As AppBase.RESULT
    Public GetEntries As AppBase.Archive.EntryInfo()

    Public Class Echoes
      Inherits Logic.Echoes(Of AppBase.ArchiveItemSelectedArgs)

      ''' <summary>
      ''' Packs the three values into a new argument object and echoes it.
      ''' </summary>
      Public Overloads Sub Echo(ByVal Path As String, ByVal ExitCode As AppBase.RESULT, ByVal GetEntries As AppBase.Archive.EntryInfo())
        Dim args As New AppBase.ArchiveItemSelectedArgs
        args.Path = Path
        args.ExitCode = ExitCode
        args.GetEntries = GetEntries
        Me.Echo(args)
      End Sub
    End Class
  End Class
#End Region

#End Region

#Region "初期化タスクオプション"
  ''' <summary>
  ''' The constructor passes Nothing to each setter, and each setter replaces Nothing with a new
  ''' default instance. So after construction no option group is Nothing, and assigning Nothing
  ''' later resets that group to its defaults.
  ''' </summary>
  Public Class ArchiveTaskOptionConfig
    Public Sub New()
      Me.LoadOption = Nothing
      Me.CreateOption = Nothing
      Me.FilterOption = Nothing
    End Sub
    Private m_LoadingOption As LoadOptionConfig
    Public Property LoadOption As LoadOptionConfig
      Get
        Return Me.m_LoadingOption
      End Get
      Set(value As LoadOptionConfig)
        If value Is Nothing Then
          value = New LoadOptionConfig
        End If
        Me.m_LoadingOption = value
      End Set
    End Property

    Private m_MirrorCreation As CreateOptionConfig
    Public Property CreateOption As CreateOptionConfig
      Get
        Return Me.m_MirrorCreation
      End Get
      Set(value As CreateOptionConfig)
        If value Is Nothing Then
          value = New CreateOptionConfig
        End If
        Me.m_MirrorCreation = value
      End Set
    End Property
    Private m_Filtering As FilterOptionConfig
    Public Property FilterOption As FilterOptionConfig
      Get
        Return Me.m_Filtering
      End Get
      Set(value As FilterOptionConfig)
        If value Is Nothing Then
          value = New FilterOptionConfig
        End If
        Me.m_Filtering = value
      End Set
    End Property

#Region "読込設定群"
    ''' <summary>
    ''' Defaults: copy locally, check CRC, and retry the copy twice. CopyRetryCount is a Byte, so it
    ''' ranges from 0 to 255.
    ''' </summary>
    Public Class LoadOptionConfig
      Public Sub New()
        Me.IsLocalCopy = True
        Me.IsCrcCheck = True
        Me.CopyRetryCount = 2
      End Sub
      Public IsLocalCopy As Boolean
      Public IsCrcCheck As Boolean
      Public CopyRetryCount As Byte
    End Class
#End Region

#Region "生成群"
    ''' <summary>
    ''' Defaults: overwrite only in the ModifiedNewerThanCreatedWrite mode, protect the original
    ''' archive, create folders and check CRC.
    ''' </summary>
    Public Class CreateOptionConfig
      Public Sub New()
        Me.Overwrite = OverwriteMode.ModifiedNewerThanCreatedWrite
        Me.IsOriginalArcProtection = True
        Me.IsCreateDirectory = True
        Me.IsCrcCheck = True
      End Sub
      Public Overwrite As OverwriteMode
      Public IsOriginalArcProtection As Boolean
      Public IsCreateDirectory As Boolean
      Public IsCrcCheck As Boolean
      ''' <summary>
      ''' The three overwrite choices: never, only in the modified-newer-than-created case, or
      ''' always.
      ''' </summary>
      Public Enum OverwriteMode
        NeverWrite
        ModifiedNewerThanCreatedWrite
        EverWrite
      End Enum
    End Class
#End Region

#Region "フィルタグループ"
    ''' <summary>
    ''' Every filter switch starts as True.
    ''' </summary>
    Public Class FilterOptionConfig
      Public Sub New()
        Me.HiddenFile = True
        Me.HiddenDirectory = True
        Me.DeleteMirroring = True
      End Sub
      Public HiddenFile As Boolean
      Public HiddenDirectory As Boolean
      '作成時用
      Public DeleteMirroring As Boolean
    End Class
#End Region

  End Class
#End Region

  ''' <summary>
  ''' A named, serializable preset. Collection keeps presets in a UniqueNamedList keyed by the
  ''' INamed name.
  ''' </summary>
  <Serializable()>
  Public Class ArchiveTaskPreset
    Implements Logic.INamed

#Region "コンストラクタ"
    ''' <summary>
    ''' NewName is only read, although it is passed ByRef. The compress settings are copied from the
    ''' default collection through its copy constructor when one is given; otherwise they stay
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByRef NewName As String,
                   Optional ByVal DefaultCompressSetting As AppBase.ArchiveOptionConfigCollection = Nothing)
      Me.Name = NewName
      ' Assigning Nothing makes the setter fill a new list from the shared extension names.
      Me.ArchiveExtentionList = Nothing
      Me.ScanCmd = ""
      Me.IsExtract = True
      Me.UserCmd = ""
      Me.IsCompress = True
      Me.CompressSetting = Nothing
      If DefaultCompressSetting IsNot Nothing Then
        'デフォルトのフィルタ設定をコピー
        Me.CompressSetting = New AppBase.ArchiveOptionConfigCollection(DefaultCompressSetting)
      End If
      Me.RenamePolicy = "%Name%"
      Me.IsFilteredDelete = False
    End Sub
#End Region
#Region "初期化プロパティ"
    Private _Name As String
    Public Property Name As String Implements Logic.INamed.Name
      Get
        Return Me._Name
      End Get
      Set(value As String)
        Me._Name = value
      End Set
    End Property
    <Serializable()>
    Public Class Collection
      Inherits Logic.SerializableCollections.UniqueNamedList(Of AppBase.ArchiveTaskPreset)
    End Class
    Private m_ArchiveExtentionList As Logic.FileSystem.Extention.Collection
    Public Property ArchiveExtentionList As Logic.FileSystem.Extention.Collection
      Get
        Return Me.m_ArchiveExtentionList
      End Get
      Set(value As Logic.FileSystem.Extention.Collection)
        ' Each Nothing assignment builds a new collection, so presets never share the same list
        ' object.
        If value Is Nothing Then
          value = New Logic.FileSystem.Extention.Collection
          For Each f As Logic.FileSystem.Extention In AppBase.ArchiveOptionConfigCollection.ExtentionNames
            value.Add(f)
          Next
        End If
        Me.m_ArchiveExtentionList = value
      End Set
    End Property
#End Region
    ''' <summary>entry.pathに対してコマンドを実行</summary>
    Public ScanCmd As String
    ''' <summary>インデックス・カレントどちらにリストロードするか</summary>
    Public IsExtract As Boolean
    ''' <summary>圧縮指定</summary>
    Public IsCompress As Boolean
    ''' <summary>ユーザコマンド文字列</summary>
    Public UserCmd As String
    Public CompressSetting As AppBase.ArchiveOptionConfigCollection
    Public RenamePolicy As String
    Public IsFilteredDelete As Boolean

  End Class

#Region "ProtectedSerialize Class"
  Partial Public Class Configuration
    Inherits Logic.SerializableCollections.ProtectedSerializable(Of AppBase.Configuration.ApplicationConfigurations)

    ''' <summary>
    ''' Starts at Locations.ConfigurationPath. It changes only when an import from another path
    ''' succeeds or when defaults are restored.
    ''' </summary>
    Private m_Path As Logic.FileSystem.Path
    Public Sub New()
      MyBase.New()
      Me.m_Path = AppBase.Locations.ConfigurationPath
      MyBase.g = New Configuration.ApplicationConfigurations()
    End Sub
    ''' <summary>
    ''' Returns the stored path through its string form.
    ''' </summary>
    Public ReadOnly Property Path As Logic.FileSystem.Path
      Get
        Return Me.m_Path.ToString
      End Get
    End Property
    '以下、MyBase.gの参照
    Public ReadOnly Property EntryListColumnInf As Logic.DataGridViewUtility.ColumnDisplayInf.Collection
      Get
        Return Me.g.EntryListColumnInf
      End Get
    End Property
    Public ReadOnly Property ExportableGroup As AppBase.Configuration.Exportable
      Get
        Return Me.g.ExportableGroup
      End Get
    End Property
    Public ReadOnly Property FileListColumnInf As Logic.DataGridViewUtility.ColumnDisplayInf.Collection
      Get
        Return Me.g.FileListColumnInf
      End Get
    End Property
    Public ReadOnly Property Locations As AppBase.Locations.OptionConfiguration
      Get
        Return Me.g.Locations
      End Get
    End Property
    Public ReadOnly Property LogFilter As AppBase.AppendLogArgs.LogTypeDictionary(Of Boolean?)
      Get
        Return Me.g.LogFilter
      End Get
    End Property
    Public ReadOnly Property LogListColumnInf As Logic.DataGridViewUtility.ColumnDisplayInf.Collection
      Get
        Return Me.g.LogListColumnInf
      End Get
    End Property
    Public ReadOnly Property WindowSize As AppBase.WindowSizeConfig.Collection
      Get
        Return Me.g.WindowSize
      End Get
    End Property
    Public Property OpenCmdAsImage As String
      Set(value As String)
        Me.g.OpenCmdAsImage = value
      End Set
      Get
        Return Me.g.OpenCmdAsImage
      End Get
    End Property
    Public Property OpenCmdAsSound As String
      Set(value As String)
        Me.g.OpenCmdAsSound = value
      End Set
      Get
        Return Me.g.OpenCmdAsSound
      End Get
    End Property

    ''' <summary>
    ''' Falls back to the stored path when none is given, and discards g before reading. A missing
    ''' file or an ordinary exception leaves the defaults and returns False. On success the stored
    ''' path moves to the file that was read.
    ''' </summary>
    Public Overloads Function ImportFromXml(Optional ByVal Path As Logic.FileSystem.Path = Nothing) As Boolean
      '設定ファイルを読み込む
      If Path Is Nothing OrElse Path.IsNullOrWhiteSpace Then
        Path = Me.m_Path
      End If
      'パックされた値を破棄する
      Me.g = Nothing
      Dim b_suc As Boolean = False
      If Path.FileExists Then
        Try
          MyBase.ImportFromXml(Path)
          ' The reference check skips the reassignment when Path is the stored object itself.
          If Me.m_Path IsNot Path Then
            Me.m_Path = Path.ToString
          End If
          b_suc = True
        Catch e As SerializeException
          ' The defaults below are put in place before the error leaves.
          Me.g = New Configuration.ApplicationConfigurations
          Me.m_Path = AppBase.Locations.ConfigurationPath
          Throw
        Catch ex As Exception
        End Try
      End If
      ' Reached after a missing file, a swallowed exception or a read that set nothing. Defaults
      ' and the default path are restored here.
      If Me.g Is Nothing Then
        '例外発生時
        Me.g = New Configuration.ApplicationConfigurations
        Me.m_Path = AppBase.Locations.ConfigurationPath
      End If
      Return b_suc
    End Function
    ''' <summary>
    ''' Uses the stored path when none is given. A blank path or a swallowed exception shows a
    ''' message box and returns False. A SerializeException is rethrown before the message box.
    ''' </summary>
    Public Overloads Function ExportToXml(Optional ByVal Path As Logic.FileSystem.Path = Nothing) As Boolean
      'デフォルトの設定ファイルパスを指定
      If Path Is Nothing OrElse Path.IsNullOrWhiteSpace Then
        Path = Me.m_Path
      End If
      Dim b_suc As Boolean = False
      If Not Path.IsNullOrWhiteSpace Then
        Try
          MyBase.ExportToXml(Path)
          b_suc = True
        Catch e As SerializeException
          Throw
        Catch ex As Exception
        End Try
      End If
      If Not b_suc Then
        MsgBox("設定ファイルの保存に失敗しました。")
      End If
      Return b_suc
    End Function

  End Class
#End Region

End Class
