' Queues archive work on a task thread and runs the scan pass that decides which task preset
' handles each input archive. The MainTask entry points enqueue a CrcCheckTask, EnumEntryTask or
' ScanTask under a lock on Payload and report whether the task was accepted. ScanTask.Task first
' prescans every path, recording file state, hidden-file filtering and mirror archives to delete,
' and marks items that another item will delete. It then passes each item to
' DoEachScanIsCriticalError, which tries presets in order through DoEachPresetScan.
' DoEachPresetScan resolves the mirror path, applies overwrite protection and runs scan commands
' in a helper process, linked to it by a named memory map and named mutexes.
Imports Microsoft.Win32
Imports System.IO

Partial Public Class AppBase

    Partial Public Class Archive


        Partial Public Class Threading

            Partial Public Class MainTask
                ''' <summary>
                ''' Context handed to every task this class enqueues.
                ''' </summary>
                Private AppBase As AppBase
                ''' <summary>
                ''' Enqueues a CRC check over the given archive paths and returns True only when
                ''' Payload.IsWorkOut was true and the task was queued. Holding the lock on Payload
                ''' keeps the IsWorkOut test and the Enqueue together with respect to other callers
                ''' that lock Payload.
                ''' </summary>
                Public Function CrcCheck(ByVal ArchivePathCollection As ObjectModel.ReadOnlyCollection(Of String)) As Boolean
                    Dim Ret As Boolean = False
                    SyncLock Payload
                        If Payload.IsWorkOut Then Payload.Enqueue(New CrcCheckTask(AppBase, ArchivePathCollection)) : Ret = True
                    End SyncLock
                    Return Ret
                End Function
                ''' <summary>
                ''' Same accept-or-refuse pattern as CrcCheck, queuing a listing of one archive's
                ''' entries.
                ''' </summary>
                Public Function EnumEntry(ByVal ArchivePath As String) As Boolean
                    Dim Ret As Boolean = False
                    SyncLock Payload
                        If Payload.IsWorkOut Then Payload.Enqueue(New EnumEntryTask(AppBase, ArchivePath)) : Ret = True
                    End SyncLock
                    Return Ret
                End Function
                ''' <summary>
                ''' Same accept-or-refuse pattern as CrcCheck, queuing a ScanTask over the given
                ''' paths.
                ''' </summary>
                Public Function Scan(ByVal ArchivePathCollection As ObjectModel.ReadOnlyCollection(Of String)) As Boolean
                    Dim Ret As Boolean = False
                    SyncLock Payload
                        If Payload.IsWorkOut Then Payload.Enqueue(New ScanTask(AppBase, ArchivePathCollection)) : Ret = True
                    End SyncLock
                    Return Ret
                End Function
                ''' <summary>
                ''' Forwards the stop request under the same lock, so it cannot interleave with an
                ''' enqueue; isWaitForExit is passed straight to Payload.StopRequest.
                ''' </summary>
                Public Function StopRequest(Optional ByVal isWaitForExit As Boolean = False) As Boolean
                    SyncLock Payload
                        Return Payload.StopRequest(isWaitForExit)
                    End SyncLock
                End Function
            End Class

            ''' <summary>
            ''' Scan task run on the queueing thread: Path holds a private copy of the requested
            ''' paths, and Ret holds the per-item results that Task fills in and echoes.
            ''' </summary>
            Public Class ScanTask : Implements Logic.Threading.TaskQueueingThread.ITask, IAppBase
                ''' <summary>
                ''' Outcome of trying one preset on one item: Break stops trying further presets for
                ''' that item, and the three skip values let the next preset be tried.
                ''' </summary>
                Private Enum EachPresetScanResult
                    [Break]
                    [Skip]
                    [OriginalOverwriteProtectionSkip]
                    [MirrorOverwriteProtectionSkip]
                End Enum
                Private _AppBase As AppBase : Public Property AppBase As AppBase Implements IAppBase.AppBase
                    Get
                        Return _AppBase
                    End Get
                    Set(value As AppBase)
                        _AppBase = value
                    End Set
                End Property
                Public Path As String()
                Public Ret As List(Of ArchiveItemScanArgs)
                ''' <summary>
                ''' Copies the collection into an array, so later changes to the caller's collection
                ''' do not affect the scan; a Count of 0 gives a zero-length array, which Task
                ''' treats as nothing to do.
                ''' </summary>
                Public Sub New(ByVal AppBase As AppBase, ByVal Path As ObjectModel.ReadOnlyCollection(Of String))
                    Me.AppBase = AppBase
                    ReDim Me.Path(Path.Count - 1)
                    Path.CopyTo(Me.Path, 0)
                End Sub
                Public Sub Task(ByVal SenderIsStopRequested As Logic.Threading.SignalHandler) Implements Logic.Threading.TaskQueueingThread.ITask.Task
                    ' Ret is replaced before any early exit, so every run leaves a fresh list,
                    ' which is empty when the task returns before prescanning.
                    Ret = New List(Of ArchiveItemScanArgs)
                    If AppBase Is Nothing Or Path Is Nothing Then Return
                    If Path.Length <= 0 Then Return

                    AppBase.Echoing.TaskStartEcho("Scan")
                    ' A work folder that is not ready ends the task with an error echo before any
                    ' item is added to Ret.
                    If Not AppBase.Config.Locations.WorkFolder.IsReady Then AppBase.Echoing.TaskExitedEcho("Temporary Folder Error") : Return

                    '事前操作
                    'ファイルのみのリストを作り
                    AppBase.Echoing.Log.Echo("Prescaning", AppBase.AppendLogArgs.LogType.Status)
                    For i As Integer = 0 To Path.Length - 1 'ファイルのチェック
                        ' Blank or whitespace entries are dropped, so Ret can hold fewer items
                        ' than Path.
                        If String.IsNullOrWhiteSpace(Path(i)) Then Continue For
                        Ret.Add(FileWorkCreatePrescanedArgs(Path(i)))
                    Next
                    ' Compares every pair of items and marks an item IsDelete when any other item
                    ' lists its path in DeleteFiles. For example, with inputs a.zip and m.zip,
                    ' where a.zip's DeleteFiles contains m.zip's path, only m.zip is marked. Exit
                    ' For stops at the first match.
                    For Each Src In Ret
                        For Each test In Ret
                            If Not Src Is test AndAlso Not test.Data.DeleteFiles Is Nothing AndAlso test.Data.DeleteFiles.Contains(Src.Path) Then
                                Src.Data.IsDelete = True : Exit For
                            End If
                        Next
                    Next

                    ' Cancellation is checked here once, between prescan and scan; after this
                    ' point it is checked per preset inside DoEachScanIsCriticalError.
                    If SenderIsStopRequested IsNot Nothing AndAlso SenderIsStopRequested.Invoke Then AppBase.Echoing.TaskExitedEcho("User Cancel Exited") : Return

                    ' Without any configured preset the scan pass is skipped, and the task still
                    ' reports completion with the prescanned items.
                    If 0 < AppBase.Config.ExportableGroup.ArchiveTaskPresets.Count Then
                        AppBase.Echoing.Log.Echo("Scaning", AppBase.AppendLogArgs.LogType.Status)
                        Dim cnt As Integer = 0
                        For Each ScanArgs In Ret
                            ' Each item is echoed even when it caused a critical error, but
                            ' progress counts only items that did not. For example, with three
                            ' items and the second failing, items 1 and 2 are echoed, progress
                            ' stays at 1 of 3, and item 3 is never scanned.
                            Dim IsContinue As Boolean = Not DoEachScanIsCriticalError(ScanArgs, SenderIsStopRequested)
                            AppBase.Echoing.ArchiveItemScan.Echo(ScanArgs)
                            If Not IsContinue Then Exit For
                            cnt += 1
                            AppBase.Echoing.Progress.Echo(cnt, Ret.Count)
                        Next
                    End If

                    AppBase.Echoing.TaskCompletedEcho()
                End Sub
                ''' <summary>
                ''' Builds the prescan record for one path. It refreshes the file information,
                ''' returns early for a missing file, and flags hidden files or files in hidden
                ''' folders according to the filter options. For filtered items with delete
                ''' mirroring on, it also collects the existing mirror archives that each
                ''' filtered-delete preset would produce.
                ''' </summary>
                Private Function FileWorkCreatePrescanedArgs(ByVal SrcPath As Logic.FileSystem.Path) As ArchiveItemScanArgs
                    Dim Ret As New ArchiveItemScanArgs(SrcPath, AppBase.PDTASK.BIT_NONE)

                    Ret.Data.FileInformationFlush(Ret.Path)
                    ' Missing files get no filter or delete evaluation; the record keeps only its
                    ' refreshed file information.
                    If Not Ret.Data.FileExists Then Return Ret

                    Dim ArchiveTaskConfig = AppBase.ArchiveTaskConfig
                    If (ArchiveTaskConfig.FilterOption.HiddenFile And Ret.FileHidden) Or (ArchiveTaskConfig.FilterOption.HiddenDirectory And Ret.DirHidden) Then Ret.Data.IsFilter = True

                    '削除対象コマンドライン作成
                    If Ret.Data.IsFilter And ArchiveTaskConfig.FilterOption.DeleteMirroring Then
                        ' Info has no AppBase and only its Name set, from the source name without
                        ' extension.
                        Dim Info As New CommandInfo(Nothing) : Info.Name = SrcPath.NameWithoutExtention.ToString
                        For Each Preset As ArchiveTaskPreset In AppBase.ArchiveTaskPresets
                            If Preset Is Nothing Then Continue For
                            If Not Preset.IsFilteredDelete Then Continue For
                            Dim MacroParseString As Logic.FileSystem.Path
                            Try
                                ' The parsed policy is resolved as a URI relative to the source
                                ' file, so a relative result lands beside the source: for
                                ' C:\a\b.zip, a parsed policy of m/b gives C:\a\m\b. Any parse or
                                ' URI failure yields an empty path.
                                MacroParseString = New Uri(New Uri(SrcPath.ToString), Info.Parse(Preset.RenamePolicy).ToString.Trim).LocalPath
                            Catch ex As Exception
                                MacroParseString = String.Empty
                            End Try
                            ' A path without an extension gets the preset's archive extension, or
                            ' the default compress setting's extension when the preset has none;
                            ' DoEachPresetScan derives its mirror path with the same steps.
                            If Not MacroParseString.IsNullOrWhiteSpace And Not MacroParseString.HasExtention Then
                                Dim ArcOption = Preset.CompressSetting : If ArcOption Is Nothing Then ArcOption = AppBase.DefaultCompressSetting
                                MacroParseString.Extention = ArcOption.SelectedExt.Extention
                            End If
                            If MacroParseString.FileExists Then
                                ' With original-archive protection on, a preset whose mirror is
                                ' the source itself is skipped, so the source is never listed for
                                ' deletion.
                                If ArchiveTaskConfig.CreateOption.IsOriginalArcProtection And MacroParseString.Equals(SrcPath) Then '元ファイル保護が有効の場合
                                    Continue For
                                End If
                                ' DeleteFiles is created on first use, so it stays Nothing for
                                ' items with nothing to delete; the pair check in Task tests for
                                ' that Nothing.
                                If Ret.Data.DeleteFiles Is Nothing Then Ret.Data.DeleteFiles = New Logic.FileSystem.Path.Collection
                                Ret.Data.DeleteFiles.Add(MacroParseString.ToString) : Ret.Data.HasDelete = True
                            End If
                        Next
                    End If
                    Return Ret
                End Function
                ''' <summary>
                ''' Runs the presets in configuration order against one item and returns True for a
                ''' critical result that ends the whole scan. Items whose Task flags carry the
                ''' file-not-found, filtered or delete bits are left unscanned and are not critical.
                ''' </summary>
                Private Function DoEachScanIsCriticalError(ByVal srcArgs As ArchiveItemScanArgs, ByVal IsStopRequested As Logic.Threading.SignalHandler) As Boolean
                    If (srcArgs.Data.Task And (AppBase.PDTASK.ERR_FILENOTEXISTS Or AppBase.PDTASK.FILTERED Or AppBase.PDTASK.DELETE)) <> 0 Then Return False

                    AppBase.Echoing.Log.Echo(srcArgs.Path.ToString, AppBase.AppendLogArgs.LogType.Status)
                    ' One CommandInfo is shared by all presets for this item and holds only the
                    ' source name without extension, for the mirror-path macros.
                    Dim ParseInfo As New CommandInfo(Nothing) : ParseInfo.Name = srcArgs.Path.NameWithoutExtention.ToString
                    For i = 0 To AppBase.Config.ExportableGroup.ArchiveTaskPresets.Count - 1
                        ' A stop request sets IsUserCanceled and stops trying presets for this
                        ' item.
                        If IsStopRequested IsNot Nothing AndAlso IsStopRequested.Invoke Then srcArgs.Data.IsUserCanceled = True : Exit For
                        Select Case DoEachPresetScan(srcArgs, ParseInfo, AppBase.Config.ExportableGroup.ArchiveTaskPresets(i), IsStopRequested)
                            Case EachPresetScanResult.Break
                                Exit For
                            Case EachPresetScanResult.Skip, EachPresetScanResult.OriginalOverwriteProtectionSkip, EachPresetScanResult.MirrorOverwriteProtectionSkip
                            Case Else
                                ' Guards against an EachPresetScanResult value not handled above.
                                Throw New ApplicationException
                        End Select
                    Next
                    ' Critical means that Task carries any of the ERR_SCANCMD,
                    ' ERR_SCANCMD_INVALIDEXIT or USERCANCEL bits.
                    Return (srcArgs.Data.Task And (AppBase.PDTASK.ERR_SCANCMD Or AppBase.PDTASK.ERR_SCANCMD_INVALIDEXIT Or AppBase.PDTASK.USERCANCEL)) <> 0
                End Function
                ''' <summary>
                ''' Decides whether one preset handles one item. It skips presets that do not list
                ''' the item's extension, then resolves and records the mirror path and applies
                ''' original and overwrite protection. Finally it either claims the item directly or
                ''' runs the preset's scan commands in the helper and lets the exit code decide.
                ''' </summary>
                Private Function DoEachPresetScan(ByVal srcArgs As ArchiveItemScanArgs, ByVal ParseInf As CommandInfo, ByVal Preset As ArchiveTaskPreset, ByVal IsStopRequested As Logic.Threading.SignalHandler) As EachPresetScanResult
                    If Preset Is Nothing OrElse Not Preset.ArchiveExtentionList.Contains(srcArgs.Path.Extention) Then Return EachPresetScanResult.Skip
                    Dim ArcConfig = Preset.CompressSetting : If ArcConfig Is Nothing Then ArcConfig = AppBase.DefaultCompressSetting
                    Dim MirrorPath As Logic.FileSystem.Path
                    Try
                        MirrorPath = New Uri(New Uri(srcArgs.Path.ToString), ParseInf.Parse(Preset.RenamePolicy).ToString.Trim).LocalPath
                    Catch ex As Exception
                        MirrorPath = String.Empty
                    End Try
                    ' When the mirror path cannot be resolved, both protection checks are bypassed
                    ' and the preset still proceeds to its commands.
                    If Not MirrorPath.IsNullOrWhiteSpace Then
                        Dim MirrorParsePath As New Logic.FileSystem.Path(MirrorPath.ToString)
                        If Not MirrorParsePath.HasExtention Then MirrorParsePath.Extention = ArcConfig.SelectedExt.Extention
                        ' Every preset that reaches this line overwrites MirrorArchivePath, so
                        ' afterwards it holds the mirror of the last preset that got this far.
                        srcArgs.Data.MirrorArchivePath = MirrorParsePath.ToString
                        If AppBase.ArchiveTaskConfig.CreateOption.IsOriginalArcProtection And srcArgs.Path.Equals(MirrorParsePath) Then '有効なら生成先ミラーが元アーカイブならスキップ
                            AppBase.Echoing.Log.Echo(String.Format("[{0}] Original Archive Protection Skip. {1}", Preset.Name, MirrorParsePath), AppBase.AppendLogArgs.LogType.Log)
                            Return EachPresetScanResult.OriginalOverwriteProtectionSkip
                        End If
                        If MirrorParsePath.FileExists Then '上書き確認・存在してたらスキップ
                            Dim SkipOverWrite As Boolean = False
                            Select Case AppBase.ArchiveTaskConfig.CreateOption.Overwrite
                                ' Skips when the source is not newer than the existing mirror: a
                                ' source written at 10:00 with a mirror at 11:00 skips, and a
                                ' 12:00 source proceeds. Modes other than this one and NeverWrite
                                ' never skip.
                                Case ArchiveTaskOptionConfig.CreateOptionConfig.OverwriteMode.ModifiedNewerThanCreatedWrite
                                    Try
                                        SkipOverWrite = srcArgs.Data.LastWriteTime <= (New IO.FileInfo(MirrorParsePath.ToString)).LastWriteTime
                                    Catch ex As Exception
                                        Throw
                                    End Try
                                Case ArchiveTaskOptionConfig.CreateOptionConfig.OverwriteMode.NeverWrite : SkipOverWrite = True
                            End Select
                            If SkipOverWrite Then
                                AppBase.Echoing.Log.Echo(String.Format("[{0}] Old Mirror Archive Protection Skip. {1}", Preset.Name, MirrorParsePath), AppBase.AppendLogArgs.LogType.Log)
                                Return EachPresetScanResult.MirrorOverwriteProtectionSkip
                            End If
                        End If
                    End If

                    Dim SbStr As New Text.StringBuilder
                    ' Each non-blank ScanCmd line is macro-parsed against the source archive and
                    ' becomes one output line: the command, then the optional %CreateWindow% and
                    ' %IgnoreStdOut% markers, then a null character before the line break. Lines
                    ' that parse to an empty command are dropped.
                    If Not String.IsNullOrWhiteSpace(Preset.ScanCmd) Then
                        Dim sr As New StringReader(Preset.ScanCmd)
                        Do
                            Dim line As String = sr.ReadLine : If line Is Nothing Then Exit Do
                            If String.IsNullOrWhiteSpace(line) Then Continue Do
                            Dim CI As New CommandInfo(AppBase) : CI.ArcPath = srcArgs.Path.ToString
                            Dim CIR As CommandInfo.ParseResult = CI.Parse(line)
                            If Not String.IsNullOrWhiteSpace(CIR.Result.Cmd) Then
                                Dim add As New List(Of String) : add.Add(CIR.Result.Cmd)
                                If CIR.IsCreateWindow Then add.Add("%CreateWindow%")
                                If CIR.IsIgnoreStdOut Then add.Add("%IgnoreStdOut%")
                                SbStr.AppendLine(String.Join(" ", add) & vbNullChar)
                            End If
                        Loop
                    End If
                    Dim ScanCommand As String = SbStr.ToString : SbStr.Clear()

                    ' UserCmd lines are collected only to test whether any exist; their text is
                    ' not otherwise used in this method.
                    If Not String.IsNullOrWhiteSpace(Preset.UserCmd) Then
                        Dim sr As New StringReader(Preset.UserCmd)
                        Do
                            Dim line As String = sr.ReadLine : If line Is Nothing Then Exit Do
                            If Not String.IsNullOrWhiteSpace(line) Then SbStr.AppendLine(line)
                        Loop
                    End If
                    Dim CriticalCheckCommand As String = SbStr.ToString

                    ' Without scan commands, the preset claims the item outright if it has user
                    ' commands or extracts or compresses; otherwise the next preset is tried.
                    If String.IsNullOrWhiteSpace(ScanCommand) Then
                        If String.IsNullOrWhiteSpace(CriticalCheckCommand) And Not Preset.IsExtract And Not Preset.IsCompress Then Return EachPresetScanResult.Skip
                        srcArgs.Data.PresetName = Preset.Name : srcArgs.Data.IsUserCmd = True
                        Return EachPresetScanResult.Break
                    End If

                    Dim SharingMemoryMappedFile As IO.MemoryMappedFiles.MemoryMappedFile = Nothing
                    Try
                        Try
                            Dim Exec As System.Diagnostics.Process = Nothing
                            ' The capacity is the UTF-16 byte count of the command list, which is
                            ' above zero here, as CreateNew requires, because ScanCommand is
                            ' non-blank. The writer uses little-endian UTF-16 without a byte-order
                            ' mark, so the bytes written match that count exactly.
                            SharingMemoryMappedFile = IO.MemoryMappedFiles.MemoryMappedFile.CreateNew(PipeStarter.SharingMemoryMappedFile.CommandListMapName, System.Text.Encoding.Unicode.GetBytes(ScanCommand).Length)
                            Using s As IO.MemoryMappedFiles.MemoryMappedViewStream = SharingMemoryMappedFile.CreateViewStream
                                Using sw As New StreamWriter(s, New System.Text.UnicodeEncoding(False, False))
                                    sw.Write(ScanCommand)
                                End Using
                            End Using
                            Exec = New System.Diagnostics.Process
                            ' Starts the helper in scan-command-list mode, with an argument made
                            ' of a dash followed by that mode's code.
                            Exec.StartInfo.FileName = "Hameln.exe" : Exec.StartInfo.Arguments = String.Format("{0}{1}", "-"c, PipeStarter.ModeArgumentParameterSet(PipeStarter.Mode.ScanCommandList).Code)
                            Exec.Start()
                            Dim EventObj As System.Threading.Mutex = Nothing
                            Dim MEventObj As System.Threading.Mutex = Nothing
                            Try
                                Dim ErrText As New List(Of String)
                                ' Waits for the helper's write-complete mutex to appear, using the
                                ' process's HasExited as the polling signal. When no mutex is
                                ' returned, no console output is read and the code goes straight
                                ' to waiting for exit.
                                MEventObj = Logic.Threading.PallingWaitMutexExist(PipeStarter.SharingMemoryMappedFile.CommandListConsoleBufferWriteCompleteFlagName, 10, -1, New Logic.Threading.SignalHandler(Function() Exec.HasExited))
                                If MEventObj IsNot Nothing Then
                                    ErrText.Clear()
                                    Using SharingMemoryMapFile As IO.MemoryMappedFiles.MemoryMappedFile = IO.MemoryMappedFiles.MemoryMappedFile.OpenExisting(PipeStarter.SharingMemoryMappedFile.CommandListConsoleBufferMapName)
                                        Using s As IO.MemoryMappedFiles.MemoryMappedViewStream = SharingMemoryMapFile.CreateViewStream
                                            Using sr As New StreamReader(s, System.Text.Encoding.Unicode)
                                                Do
                                                    Dim line As String = sr.ReadLine : If line Is Nothing Then Exit Do
                                                    ' Text after the first null character is discarded,
                                                    ' which drops line terminators and any trailing null
                                                    ' padding.
                                                    line = line.Split(ControlChars.NullChar)(0)
                                                    If Not String.IsNullOrWhiteSpace(line) Then ErrText.Add(line)
                                                Loop
                                            End Using
                                        End Using
                                    End Using
                                    ' The catch mutex is acquired before the write-complete mutex
                                    ' is waited on, released and disposed, and it is released only
                                    ' afterwards. Both variables are set to Nothing, so the
                                    ' Finally block does not dispose them a second time.
                                    EventObj = Logic.Threading.CreateOrWaitMutex(PipeStarter.SharingMemoryMappedFile.CommandListConsoleBufferWriteCompleteCatchFlagName, -1)
                                    MEventObj.WaitOne() : MEventObj.ReleaseMutex() : MEventObj.Dispose() : MEventObj = Nothing
                                    EventObj.ReleaseMutex() : EventObj.Dispose() : EventObj = Nothing
                                End If
                                ' Console lines are logged only after the helper exits.
                                Exec.WaitForExit()
                                For Each line In ErrText
                                    AppBase.Echoing.Log.Echo(line, AppBase.AppendLogArgs.LogType.ConsoleOut)
                                Next
                                ' The exit code decides the outcome. A negative code marks an
                                ' invalid exit and stops, zero means this preset does not apply
                                ' and the next is tried, and a positive code such as 1 makes this
                                ' preset claim the item under its name.
                                Select Case Exec.ExitCode
                                    Case Is < 0
                                        srcArgs.Data.IsErrScanCmdInvalidExit = True : Return EachPresetScanResult.Break
                                    Case 0
                                        Return EachPresetScanResult.Skip
                                    Case Else
                                        srcArgs.Data.PresetName = Preset.Name : srcArgs.Data.IsUserCmd = True : Return EachPresetScanResult.Break
                                End Select
                            Catch ex As Exception
                                ' Any failure while running or reading from the helper marks a
                                ' scan-command error and stops trying presets for this item.
                                srcArgs.Data.IsErrScanCmd = True : Return EachPresetScanResult.Break
                            Finally
                                If MEventObj IsNot Nothing Then MEventObj.Dispose()
                                If EventObj IsNot Nothing Then EventObj.Dispose()
                                Exec.Dispose()
                            End Try
                        Catch ex As Exception
                            Throw
                        End Try
                    Finally
                        ' The command-list map is disposed only after the helper work above has
                        ' finished, so it stays open while the helper is started and waited on.
                        If SharingMemoryMappedFile IsNot Nothing Then SharingMemoryMappedFile.Dispose()
                    End Try
                End Function
            End Class
        End Class
    End Class
End Class
