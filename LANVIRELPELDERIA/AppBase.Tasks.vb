' Runs the archive jobs that the background task queues execute. For one archive item it can copy
' the archive to the work folder and verify it, extract it, and pass the preset's command lines to
' a child process through a named memory-mapped file. It can then recompress the extracted folder
' to the mirror path and verify that result, and temporary files and folders are removed in a
' Finally block. Other tasks list an archive's entries and then queue a cover search that compares
' page aspect ratios, check CRCs over a list of paths, and let callers enqueue archive work only
' while the main queue reports IsWorkOut.
Imports System.IO.MemoryMappedFiles
Imports System.Threading
Imports Logic.FileSystem
Imports Logic.Threading
Partial Public Class AppBase
    Partial Class Archive
        Partial Public Class Threading
            Partial Public Class ArchiveTask
                Implements IAppBase
                Implements TaskQueueingThread.ITask
                ''' <summary>
                ''' Processes one scanned archive item and returns True only for a critical failure:
                ''' copy or CRC retries used up, extraction failing for a reason other than a
                ''' password, or the rebuilt archive failing verification. Skips, password-protected
                ''' archives, unsupported types and directory or compression problems all return
                ''' False. Exceptions are rethrown after the Finally block has removed the temporary
                ''' copy and extraction folder.
                ''' </summary>
                Public Function DoEachTaskIsCriticalError(ByVal Args As ArchiveItemScanArgs, ByVal SenderIsStopRequested As SignalHandler) As Boolean
                    Dim IsError As Boolean = False
                    ' Nothing is done and False is returned when the path or data is missing, or
                    ' the entry is a filter. It is the same when the entry is not user-checked, is
                    ' not flagged for a user command, or its preset name finds no preset.
                    If Not (Args.Path Is Nothing Or Args.Data Is Nothing) Then
                        If Not Args.Data.IsFilter Then
                            If Args.Data.IsUserChecked Then
                                Dim Preset = AppBase.ArchiveTaskPresets(Args.Data.PresetName)
                                If Args.Data.IsUserCmd And Preset IsNot Nothing Then
                                    Dim ArchCfg As AppBase.ArchiveOptionConfigCollection = Preset.CompressSetting
                                    If ArchCfg Is Nothing Then
                                        ' A preset without its own compression setting falls back
                                        ' to the application-wide default, so ArchCfg is expected
                                        ' to be set from here on.
                                        ArchCfg = AppBase.DefaultCompressSetting
                                    End If
                                    ' This path is rebuilt from the string form because its Parent
                                    ' may be reassigned below for the local copy. The copy source,
                                    ' the command arguments and the log lines keep using
                                    ' Args.Path.
                                    Dim TempArchivePath As Path = CType(Args.Path.ToString, Path)
                                    ' The archive handler is chosen by the source file's
                                    ' extension. No entry for that extension means the type is
                                    ' unsupported, which is a non-critical skip.
                                    Dim ArchCmd As AppBase.ArchiveOptionConfig = ArchCfg.Item(TempArchivePath.Extention)
                                    If ArchCmd Is Nothing Then
                                        Return False
                                    End If

                                    ' The same process object performs the load-side CRC check and
                                    ' the extraction. It is cleared before the user commands run,
                                    ' and a new one is made for compression.
                                    Dim Archive As AppBase.ArchiveProcess = ArchCmd.CreateProcess(AppBase, SenderIsStopRequested)
                                    If Archive Is Nothing Then
                                        Return False
                                    Else
                                        AppBase.Echoing.Log.Echo(String.Format("[{0}] {1}", Args.Data.PresetName, Args.Path.Name), AppendLogArgs.LogType.ProgressOutline)
                                        AppBase.Echoing.Log.Echo(String.Format("UserProcess[{0}] {1}", Args.Data.PresetName, Args.Path), AppendLogArgs.LogType.Status)

                                        ' These two paths record exactly what the Finally block
                                        ' must delete. They stay Nothing when their step is
                                        ' skipped, so a run without a local copy never deletes the
                                        ' original archive.
                                        Dim TempLocalCopyPath As Path = Nothing
                                        Dim TempExtractPath As Path = Nothing
                                        Try
                                            '正常処理
                                            If AppBase.ArchiveTaskConfig.LoadOption.IsLocalCopy Then
                                                'ローカル変換の場合

                                                TempArchivePath.Parent = AppBase.Config.Locations.WorkFolder.TemporaryDir
                                                ' TempLocalCopyPath refers to the same Path object
                                                ' as TempArchivePath, which now points into the work
                                                ' folder. The Finally block therefore deletes the
                                                ' copy and never the source.
                                                TempLocalCopyPath = TempArchivePath

                                                ' Each pass copies again and then CRC-checks the
                                                ' copy. With CopyRetryCount = 3, up to three failed
                                                ' checks (RetryCount 0, 1, 2) are logged before the
                                                ' loop ends with IsRetry still True. Because the
                                                ' test sits at the bottom, a count of 0 or less
                                                ' still allows exactly one pass.
                                                Dim RetryCount = 0
                                                Dim IsRetry = True
                                                Do
                                                    '一時フォルダに待避
                                                    If AppBase.Archive.Threading.BinaryFileCopy(AppBase, TempArchivePath, Args.Path, SenderIsStopRequested, ThreadPriority.Highest) <> RESULT.OK Then
                                                        ' BinaryFileCopy takes the destination first and the
                                                        ' source second. A failed copy leaves the loop with
                                                        ' IsRetry True, which becomes a critical error
                                                        ' below.
                                                        AppBase.Echoing.Log.Echo("FileCopyError", AppendLogArgs.LogType.Log)
                                                        'エラー中断
                                                        Exit Do
                                                    End If

                                                    If AppBase.ArchiveTaskConfig.LoadOption.IsCrcCheck Then
                                                        AppBase.Echoing.Log.Echo("CrcCheck " & TempArchivePath.ToString, AppendLogArgs.LogType.Status)
                                                        ' The check runs on the local copy, not on the
                                                        ' original, so a copy damaged in transit is caught
                                                        ' and copied again.
                                                        Dim ExitCode = Archive.CrcCheck(CType(TempArchivePath.ToString, Path))
                                                        If ExitCode = RESULT.OK Then
                                                            '成功
                                                            IsRetry = False

                                                            Exit Do
                                                        Else
                                                            'エラー
                                                            If ExitCode = RESULT.ARCHIVE_PASSWORD_MISSMATCH Then
                                                                AppBase.Echoing.Log.Echo("Skip(Password Protected) " & Args.Path.ToString, AppendLogArgs.LogType.Log)
                                                                'エラー
                                                                IsError = False
                                                                ' Exit Try runs the Finally cleanup and then returns
                                                                ' False, so a password-protected archive counts as
                                                                ' skipped rather than failed.
                                                                Exit Try
                                                            Else
                                                                ' No exit here: the loop continues, which recopies
                                                                ' the file before the next check.
                                                                AppBase.Echoing.Log.Echo(String.Format("CrcErr({0}) {1}", RetryCount, Args.Path.ToString), AppendLogArgs.LogType.Log)
                                                                '続行
                                                            End If

                                                        End If
                                                    Else
                                                        '成功
                                                        IsRetry = False

                                                        Exit Do
                                                    End If

                                                    RetryCount += 1
                                                Loop Until RetryCount >= AppBase.ArchiveTaskConfig.LoadOption.CopyRetryCount

                                                ' IsRetry is still True only when the copy failed,
                                                ' or every allowed CRC check failed.
                                                If IsRetry Then
                                                    'エラー中断
                                                    IsError = True
                                                    Exit Try
                                                End If
                                            End If

                                            If Preset.IsExtract Then
                                                AppBase.Echoing.Log.Echo("Extract " & TempArchivePath.ToString, AppendLogArgs.LogType.Status)
                                                ' The extraction folder is the archive path with its
                                                ' extension removed; for example work\Book.zip gives
                                                ' work\Book. Without a local copy it sits beside the
                                                ' original archive, and the Finally block still
                                                ' deletes it.
                                                TempExtractPath = CType(TempArchivePath.ToString, Path)
                                                TempExtractPath.Extention = String.Empty

                                                ' Extract takes the destination folder first and the
                                                ' archive second. Only the password result is
                                                ' treated as a skip; any other non-OK result is
                                                ' critical.
                                                Dim ExitCode = Archive.Extract(CType(TempExtractPath.ToString, Path), CType(TempArchivePath.ToString, Path))
                                                If ExitCode <> RESULT.OK Then
                                                    If ExitCode = RESULT.ARCHIVE_PASSWORD_MISSMATCH Then
                                                        AppBase.Echoing.Log.Echo("Skip(Password Protected) " & Args.Path.ToString, AppendLogArgs.LogType.Log)
                                                        'エラー
                                                        IsError = False
                                                        Exit Try
                                                    Else
                                                        AppBase.Echoing.Log.Echo("Archive Extract Error " & Args.Path.ToString, AppendLogArgs.LogType.Log)
                                                        'エラー中断
                                                        IsError = True
                                                        Exit Try
                                                    End If
                                                End If

                                            End If

                                            '云自訂的動作
                                            ArchCmd = Nothing
                                            ' Dropping these references before the child process
                                            ' runs means the compression stage must build its own
                                            ' handler from ArchCfg.SelectedExt.
                                            Archive = Nothing

                                            AppBase.Echoing.Log.Echo("ProcessCall", AppendLogArgs.LogType.Status)


                                            ' Each nonblank line of Preset.UserCmd becomes one
                                            ' record: the parsed command, optional flag tokens, a
                                            ' NUL and a line break. For example, "x" parsed with
                                            ' IsCreateWindow set gives "x %CreateWindow%" followed
                                            ' by NUL and CRLF.
                                            Dim CommandList As New Text.StringBuilder
                                            If Not String.IsNullOrWhiteSpace(Preset.UserCmd) Then
                                                Dim SR As New IO.StringReader(Preset.UserCmd)
                                                Do While True
                                                    Dim CmdLine = SR.ReadLine
                                                    If CmdLine Is Nothing Then
                                                        Exit Do
                                                    End If
                                                    If String.IsNullOrWhiteSpace(CmdLine) Then
                                                        Continue Do
                                                    End If

                                                    ' A fresh CommandInfo per line gets the original
                                                    ' archive path and, only when extraction ran, the
                                                    ' extraction folder, so the parser can substitute
                                                    ' them into the line.
                                                    Dim Starter As New CommandInfo(AppBase)
                                                    Starter.ArcPath = Args.Path.ToString
                                                    If TempExtractPath IsNot Nothing Then Starter.ExtractDir = TempExtractPath.ToString

                                                    Dim Parsed = Starter.Parse(CmdLine)

                                                    ' Lines that parse to an empty command produce no
                                                    ' record, so a preset with only such lines launches
                                                    ' no child process.
                                                    If Not String.IsNullOrWhiteSpace(Parsed.Result.Cmd) Then
                                                        Dim Proc As New List(Of String)
                                                        Proc.Add(Parsed.Result.Cmd)
                                                        If Parsed.IsCreateWindow Then
                                                            Proc.Add("%CreateWindow%")
                                                        End If
                                                        If Parsed.IsIgnoreStdOut Then
                                                            Proc.Add("%IgnoreStdOut%")
                                                        End If
                                                        CommandList.AppendLine(String.Join(" ", Proc) & Chr(0))
                                                    End If

                                                Loop
                                            End If


                                            Dim CmdList = CommandList.ToString
                                            If Not String.IsNullOrWhiteSpace(CmdList) Then
                                                '云子プロセスを起動してコマンドリストを渡す。
                                                Dim MMF As MemoryMappedFile = Nothing
                                                Try
                                                    ' The map's capacity is the UTF-16 byte count of the
                                                    ' list, and GetBytes adds no byte-order mark.
                                                    MMF = MemoryMappedFile.CreateNew(AppBase.PipeStarter.SharingMemoryMappedFile.CommandListMapName, System.Text.Encoding.Unicode.GetBytes(CmdList).Length)
                                                    Using Stream = MMF.CreateViewStream
                                                        ' The writer uses little-endian UTF-16 without a
                                                        ' byte-order mark, so the written bytes fill the
                                                        ' capacity exactly; emitting a mark would need two
                                                        ' bytes more than the map holds.
                                                        Using sw = New IO.StreamWriter(Stream, New System.Text.UnicodeEncoding(False, False))
                                                            sw.Write(CmdList)
                                                        End Using
                                                    End Using

                                                    Dim Exec = New Process
                                                    Exec.StartInfo.FileName = "Hameln.exe"
                                                    ' The single argument is "-" followed by the code
                                                    ' for the ExecCommandList mode, which tells the
                                                    ' child to read the command map by its shared name.
                                                    Exec.StartInfo.Arguments = String.Format("{0}{1}", "-"c, AppBase.PipeStarter.ModeArgumentParameterSet(AppBase.PipeStarter.Mode.ExecCommandList).Code)
                                                    Exec.Start()

                                                    Dim OutputBuffer As New List(Of String)
                                                    Dim EventWaitHandle As Mutex = Nothing
                                                    Dim WaitHandle As Mutex = Nothing
                                                    ' PallingWaitMutexExist polls for the child's
                                                    ' write-complete mutex and is given a callback
                                                    ' reporting whether the child has exited. When
                                                    ' WaitHandle comes back Nothing, no output is read
                                                    ' and the handshake is skipped.
                                                    Try
                                                        '出力待ち
                                                        WaitHandle = PallingWaitMutexExist(AppBase.PipeStarter.SharingMemoryMappedFile.CommandListConsoleBufferWriteCompleteFlagName, 10, -1, Function() Exec.HasExited)
                                                        '出力読み取り
                                                        If WaitHandle IsNot Nothing Then
                                                            OutputBuffer.Clear()
                                                            ' The child's console output is read from a second
                                                            ' named map. Each row is cut at its first NUL, and
                                                            ' empty rows are dropped.
                                                            Using OutMap = MemoryMappedFile.OpenExisting(AppBase.PipeStarter.SharingMemoryMappedFile.CommandListConsoleBufferMapName)
                                                                Using OutStream = OutMap.CreateViewStream
                                                                    Using Reader = New IO.StreamReader(OutStream, System.Text.Encoding.Unicode)
                                                                        Do While True
                                                                            Dim Row As String = Reader.ReadLine
                                                                            If Row Is Nothing Then
                                                                                Exit Do
                                                                            End If

                                                                            ' The view covers the whole map, so unused space
                                                                            ' arrives as NUL characters. Keeping only the text
                                                                            ' before the first NUL strips that padding, and rows
                                                                            ' made only of padding become empty and are skipped
                                                                            ' below.
                                                                            Row = Row.Split(Chr(0))(0)

                                                                            If String.IsNullOrWhiteSpace(Row) Then
                                                                                Continue Do
                                                                            End If

                                                                            OutputBuffer.Add(Row)

                                                                        Loop

                                                                    End Using
                                                                End Using
                                                            End Using

                                                            '出力を確認したので子プロセスに返答
                                                            EventWaitHandle = CreateOrWaitMutex(AppBase.PipeStarter.SharingMemoryMappedFile.CommandListConsoleBufferWriteCompleteCatchFlagName, -1)

                                                            ' The acknowledgement runs in a fixed order: hold
                                                            ' the catch-flag mutex, acquire and release the
                                                            ' write-complete mutex, then release the catch flag.
                                                            ' Changing that order changes what the child
                                                            ' observes on these shared names.
                                                            WaitHandle.WaitOne()
                                                            WaitHandle.ReleaseMutex()
                                                            WaitHandle.Dispose()
                                                            WaitHandle = Nothing
                                                            EventWaitHandle.ReleaseMutex()
                                                            EventWaitHandle.Dispose()
                                                            EventWaitHandle = Nothing
                                                        End If
                                                    Catch ex As Exception
                                                        ' A failure during the exchange is only logged, so
                                                        ' the code still waits for the child and logs any
                                                        ' rows already collected.
                                                        AppBase.Echoing.Log.Echo(ex.Message, AppendLogArgs.LogType.Log)
                                                    Finally
                                                        If WaitHandle IsNot Nothing Then
                                                            WaitHandle.Dispose()
                                                        End If
                                                        If EventWaitHandle IsNot Nothing Then
                                                            EventWaitHandle.Dispose()
                                                        End If
                                                    End Try

                                                    ' This wait has no timeout, so a child that never
                                                    ' exits blocks this task.
                                                    Exec.WaitForExit()
                                                    Exec.Dispose()
                                                    ' Output is logged only after the child has exited,
                                                    ' in the order it was read.
                                                    For Each Row In OutputBuffer
                                                        AppBase.Echoing.Log.Echo(Row, AppendLogArgs.LogType.ConsoleOut)
                                                    Next
                                                Catch ex As Exception
                                                    Throw
                                                Finally
                                                    If MMF IsNot Nothing Then
                                                        ' The command map is disposed only after
                                                        ' WaitForExit. Keeping this handle open keeps the
                                                        ' named map available to the child for its whole
                                                        ' run.
                                                        MMF.Dispose()
                                                        MMF = Nothing
                                                    End If
                                                End Try
                                            End If

                                            AppBase.Echoing.Log.Echo("Compress", AppendLogArgs.LogType.Status)


                                            ' Compression needs an extraction folder that still
                                            ' exists and a preset with IsCompress set. Without
                                            ' extraction, TempExtractPath is Nothing and this
                                            ' stage is skipped.
                                            If TempExtractPath IsNot Nothing AndAlso TempExtractPath.DirectoryExists And Preset.IsCompress Then


                                                Dim TempMirrorArchive As Path = CType(Args.Data.MirrorArchivePath, Path)
                                                ' The parent is read before any redirect to the work
                                                ' folder, so the directory checks below target the
                                                ' mirror archive's real destination.
                                                Dim TempMirrorArchiveParent As Path = TempMirrorArchive.Parent
                                                ' With create-side CRC checking on, the archive is
                                                ' first built in the work folder and copied to the
                                                ' mirror path afterwards.
                                                If AppBase.ArchiveTaskConfig.CreateOption.IsCrcCheck Then
                                                    'ローカル圧縮の場合
                                                    TempMirrorArchive.Parent = AppBase.Config.Locations.WorkFolder.TemporaryDir
                                                    If TempLocalCopyPath IsNot Nothing Then
                                                        ' The local source copy is deleted now, and
                                                        ' TempLocalCopyPath is repointed to the temporary
                                                        ' mirror archive so the Finally block removes that
                                                        ' file instead.
                                                        TempLocalCopyPath.DeleteFile()
                                                    End If
                                                    TempLocalCopyPath = TempMirrorArchive
                                                End If

                                                If Not TempMirrorArchiveParent.DirectoryExists AndAlso AppBase.ArchiveTaskConfig.CreateOption.IsCreateDirectory Then
                                                    Try
                                                        IO.Directory.CreateDirectory(TempMirrorArchiveParent.ToString)
                                                    Catch
                                                        AppBase.Echoing.Log.Echo(String.Format("Dir Create Error {0}", Args.Data.MirrorArchivePath), AppendLogArgs.LogType.Log)
                                                        ' Return from inside this Catch still runs the outer
                                                        ' Finally cleanup. A folder that cannot be created
                                                        ' is not critical.
                                                        IsError = False
                                                        'エラー
                                                        Return IsError
                                                    End Try
                                                End If

                                                ' This also covers the case where IsCreateDirectory
                                                ' is off and the folder is missing.
                                                If Not TempMirrorArchiveParent.DirectoryExists Then
                                                    AppBase.Echoing.Log.Echo(String.Format("Dir Not Existed {0}", Args.Data.MirrorArchivePath), AppendLogArgs.LogType.Log)
                                                    IsError = False
                                                    'エラー
                                                    Exit Try
                                                End If

                                                ' The output format is the configured selection and
                                                ' need not match the source extension, so an archive
                                                ' may be rebuilt in a different format.
                                                ArchCmd = ArchCfg.SelectedExt
                                                Archive = ArchCmd.CreateProcess(AppBase, SenderIsStopRequested)

                                                ' CompressDir takes the archive to create first and
                                                ' the folder to pack second.
                                                Dim ExitCode = Archive.CompressDir(CType(TempMirrorArchive.ToString, Path), CType(TempExtractPath.ToString, Path))
                                                If ExitCode <> RESULT.OK Then
                                                    AppBase.Echoing.Log.Echo(String.Format("Compress Error {0}", Args.Data.MirrorArchivePath), AppendLogArgs.LogType.Log)
                                                    '圧縮に失敗
                                                    IsError = False
                                                    'エラー
                                                    Exit Try
                                                Else
                                                    If AppBase.ArchiveTaskConfig.CreateOption.IsCrcCheck Then
                                                        ' Each pass copies the temporary archive to the
                                                        ' mirror path and CRC-checks the copy at its final
                                                        ' location. The pass limit is the load option's
                                                        ' CopyRetryCount, with the same at-least-once
                                                        ' behaviour as the load loop.
                                                        Dim RetryCount = 0
                                                        Dim IsRetry = True
                                                        Do
                                                            'CRCチェック
                                                            If AppBase.Archive.Threading.BinaryFileCopy(AppBase, CType(Args.Data.MirrorArchivePath, Path), TempMirrorArchive, SenderIsStopRequested, ThreadPriority.Highest) <> RESULT.OK Then
                                                                AppBase.Echoing.Log.Echo("FileCopyError", AppendLogArgs.LogType.Log)
                                                                'エラー中断
                                                                Exit Do
                                                            End If
                                                            AppBase.Echoing.Log.Echo("CrcCheck", AppendLogArgs.LogType.ProgressOutline)
                                                            AppBase.Echoing.Log.Echo(Args.Data.MirrorArchivePath, AppendLogArgs.LogType.Log)

                                                            Dim err = Archive.CrcCheck(CType(Args.Data.MirrorArchivePath, Path))
                                                            If err = RESULT.OK Then
                                                                IsRetry = False
                                                                '成功
                                                                Exit Do
                                                            ElseIf err = RESULT.ARCHIVE_PASSWORD_MISSMATCH Then
                                                                ' Unlike the load side, a password result here
                                                                ' leaves IsRetry True, so an archive that cannot be
                                                                ' verified after rebuilding counts as critical.
                                                                AppBase.Echoing.Log.Echo("CrcErr(Password Protected) " & Args.Data.MirrorArchivePath, AppendLogArgs.LogType.Log)
                                                                '確認できないエラー？
                                                                Exit Do

                                                            Else
                                                                'エラーをログし、続行
                                                                AppBase.Echoing.Log.Echo(String.Format("CrcErr({0}) {1}", RetryCount, Args.Data.MirrorArchivePath), AppendLogArgs.LogType.Log)
                                                            End If

                                                            RetryCount += 1

                                                        Loop Until RetryCount >= AppBase.ArchiveTaskConfig.LoadOption.CopyRetryCount


                                                        If IsRetry Then
                                                            'エラー中断
                                                            IsError = True
                                                            Exit Try
                                                        End If
                                                    End If
                                                End If
                                            End If


                                        Catch ex As Exception
                                            ' The rethrow keeps the original stack trace, and
                                            ' Finally still removes the temporary files first.
                                            Throw
                                        Finally
                                            If TempLocalCopyPath IsNot Nothing Then
                                                ' Depending on the path taken, this is the local
                                                ' source copy or the temporary mirror archive; it is
                                                ' Nothing when neither was made.
                                                TempLocalCopyPath.DeleteFile()
                                            End If
                                            If TempExtractPath IsNot Nothing Then
                                                TempExtractPath.DeleteDirectory()
                                            End If
                                        End Try


                                    End If
                                End If
                            End If
                        End If
                    End If
                    'エラーが無ければ完遂なので、コンプリートフラグを立てる。
                    Return IsError
                End Function

            End Class

            Partial Public Class CoverLoadTask
                Implements IAppBase
                Implements TaskQueueingThread.ITask

                Public Property AppBase As AppBase Implements IAppBase.AppBase


                ''' <summary>
                ''' Path is the archive file; Entries is its entry list as produced by the entry
                ''' enumeration task.
                ''' </summary>
                Public Path As Path
                Public Entries As AppBase.Archive.EntryInfo()
                ''' <summary>
                ''' Finds a cover image in two passes. First it samples up to SamplingCount images
                ''' spread across the entry list and records each width-to-height ratio. A histogram
                ''' gives the most common ratio. It then walks all image entries in order and
                ''' reports the first whose width matches that ratio within the tolerance; the task
                ''' ends with no cover report when nothing qualifies.
                ''' </summary>
                Public Sub Task(ByVal SenderIsStopRequested As Logic.Threading.SignalHandler) Implements TaskQueueingThread.ITask.Task
                    If Not (
                        AppBase Is Nothing Or
                        Entries Is Nothing
                       ) Then

                        ' No entries, or a sampling count of zero or less, means there is nothing
                        ' to measure.
                        If Entries.Length <= 0 Then
                            Return
                        End If

                        '設定枚数を取得
                        Dim SamplingCount As Integer = AppBase.ImagingConfig.SamplingCount
                        If SamplingCount <= 0 Then
                            Return
                        End If

                        AppBase.Echoing.Log.Echo("Cover Load", AppendLogArgs.LogType.Status)
                        AppBase.Echoing.Log.EchoProgressOutline(Path)

                        If Not Path.FileExists Then
                            AppBase.Echoing.Log.Echo(String.Format("File Not Found : {0}", Path), AppendLogArgs.LogType.Log)
                            AppBase.Echoing.Log.Echo("Exit Task", AppendLogArgs.LogType.Log)
                            Return
                        End If


                        Dim Arc As AppBase.ArchiveProcess = Nothing
                        ' The handler is chosen by the archive's extension. A missing handler or
                        ' process ends the task with a log message.
                        Dim ArchCmd As AppBase.ArchiveOptionConfig = AppBase.Config.ExportableGroup.DefaultCompressSetting.Item(Path.Extention)
                        If ArchCmd IsNot Nothing Then
                            Arc = ArchCmd.CreateProcess(AppBase, SenderIsStopRequested)
                        End If
                        If Arc Is Nothing Then
                            AppBase.Echoing.Log.Echo(String.Format("Not Supported FileType : {0}", Path), AppendLogArgs.LogType.Log)
                            AppBase.Echoing.Log.Echo("Exit Task", AppendLogArgs.LogType.Log)
                            Return
                        End If


                        ' Only entries whose extension is in the GDI+ image list are considered.
                        ' Their list order, which follows Entries, decides which match is found
                        ' first.
                        Dim ImageEx As New Logic.FileSystem.Extention.Collection(Logic.Graphics.GDIPlusExtentions)

                        Dim ImageEntries As New List(Of String)
                        For Each Entry In Entries
                            If ImageEx.Contains(Path.GetExtention(Entry.EntryPath)) Then
                                ImageEntries.Add(Entry.EntryPath)
                            End If
                        Next

                        Dim ImageEntriesCount As Integer = ImageEntries.Count
                        If ImageEntriesCount <= 0 Then
                            Return
                        End If

                        ' Sampling is capped at the number of images, so a two-image archive with
                        ' SamplingCount 5 samples twice.
                        SamplingCount = Math.Min(ImageEntriesCount, SamplingCount)

                        Dim IamgeSizes As New List(Of Double)
                        For i = 1 To SamplingCount

                            Dim stream As IO.MemoryStream = Nothing

                            ' Indices are spread evenly and never reach the last image. For
                            ' example, 10 images and 3 samples give 9*1/4 = 2.25 → 2, 9*2/4 = 4.5
                            ' → 4 (CInt rounds halves to even), and 9*3/4 = 6.75 → 7.
                            Dim EntryIndex As Integer = CInt((ImageEntriesCount - 1) * i / (SamplingCount + 1))
                            Dim EntryPath As String = ImageEntries(EntryIndex)

                            Try

                                ' Extract is handed the Nothing stream variable and is relied on
                                ' to set it to the extracted entry's data.
                                If Arc.Extract(stream, EntryPath, CType(Path.ToString, Path)) = RESULT.OK Then

                                    Dim Image = Logic.Graphics.StreamedImage.TryInstance(stream)
                                    If Image IsNot Nothing Then
                                        ' The ratio is width divided by height; a 700x1000 page
                                        ' gives 0.7.
                                        IamgeSizes.Add(Image.Image.Width / Image.Image.Height)
                                        AppBase.Echoing.Log.Echo(String.Format("{0}({1}x{2})", EntryPath, Image.Image.Width, Image.Image.Height), AppendLogArgs.LogType.Log)

                                        ' Sample images are kept alive only when progress display
                                        ' is on. Otherwise the report below receives Nothing in
                                        ' place of the image.
                                        If Not AppBase.ImagingConfig.IsDisplayProgress Then
                                            Image.Dispose()
                                            Image = Nothing
                                        End If

                                    End If

                                    ' Each sample is reported with its 1-based position out of
                                    ' SamplingCount, while the final cover report uses 0.
                                    AppBase.Echoing.ArchiveItemCoverLoad.Echo(Path.ToString, EntryPath, Image, i, SamplingCount)

                                End If

                            Catch ex As Exception
                                If stream IsNot Nothing Then stream.Close()
                                Throw
                            End Try


                        Next

                        ' If no sample could be decoded, there is no ratio to compare against, so
                        ' no cover is chosen.
                        If IamgeSizes.Count <= 0 Then
                            Return
                        End If

                        ' ModeWidth is the average of the most frequent histogram bins, which is
                        ' the typical page ratio of this archive.
                        Dim Histogram As New Logic.Math.Statistics.AutoHistogram(Of Double)(IamgeSizes, 0, 0)
                        '最頻値幅の平均を取る
                        Dim ModeWidth As Double = Histogram.ModeBins.Average
                        '2倍に緩和
                        Dim IsPermitWide As Boolean = AppBase.ImagingConfig.IsPermitWideOnNarrow And (ModeWidth <= 1.1)

                        ' The second pass stops at the first matching image, so the chosen cover
                        ' is the earliest entry in list order that has a typical shape.
                        For Each EntryPath In ImageEntries
                            Dim stream As IO.MemoryStream = Nothing
                            Try

                                If Arc.Extract(stream, EntryPath, CType(Path.ToString, Path)) = RESULT.OK Then

                                    Dim Image = Logic.Graphics.StreamedImage.TryInstance(stream)
                                    If Image IsNot Nothing Then
                                        'normal size image
                                        '最頻幅がそれ以下ならそのまま出力
                                        Dim VirtualNormalWidth As Double = (Image.Image.Height * ModeWidth)
                                        ' Example: with ModeWidth 0.7 and a 1000-pixel-high image,
                                        ' the expected width is 700. With PermitPercent 10 the
                                        ' tolerance is 70, so widths 630 to 770 match. When wide
                                        ' pages are allowed, widths 1260 to 1540 also match, which
                                        ' is twice the width with twice the tolerance.
                                        Dim VireualPwrcentSpace As Double = Math.Abs(VirtualNormalWidth * AppBase.ImagingConfig.PermitPercent / 100)

                                        If (
                                            (Math.Abs(Image.Image.Width - (VirtualNormalWidth))) <= VireualPwrcentSpace _
                                        ) OrElse (
                                            IsPermitWide And (Math.Abs(Image.Image.Width - (VirtualNormalWidth * 2))) <= (VireualPwrcentSpace * 2)
                                        ) Then
                                            ' Index 0 marks this report as the chosen cover. The
                                            ' image is handed over undisposed, and the task
                                            ' returns immediately.
                                            AppBase.Echoing.ArchiveItemCoverLoad.Echo(Path.ToString, EntryPath, Image, 0, SamplingCount)
                                            Return
                                        Else
                                            ' Rejected images are disposed one at a time, so only
                                            ' the chosen cover stays alive.
                                            Image.Dispose()
                                        End If
                                    End If
                                End If

                            Catch ex As Exception
                                ' Only an exception closes the stream here; the rethrow ends the
                                ' task.
                                If stream IsNot Nothing Then stream.Close()
                                Throw
                            End Try
                        Next
                    End If
                End Sub
            End Class

            Partial Public Class CrcCheckTask
                Implements IAppBase
                Implements TaskQueueingThread.ITask

                Public Property AppBase As AppBase Implements IAppBase.AppBase
                ''' <summary>
                ''' A private array snapshot of the paths handed to the constructor.
                ''' </summary>
                Public PathCollection() As String
                Public Sub New(ByVal AppBase As AppBase, ByVal PathCollection As ObjectModel.ReadOnlyCollection(Of String))
                    Me.AppBase = AppBase

                    ' Copying the read-only collection into an array means later changes to the
                    ' caller's list do not affect this task. An empty collection gives a
                    ' zero-length array, and Task returns early on it.
                    Me.PathCollection = New String(PathCollection.Count - 1) {}
                    PathCollection.CopyTo(Me.PathCollection, 0)
                End Sub

                ''' <summary>
                ''' Checks every path in the snapshot and counts each non-OK result. Every result is
                ''' treated the same way, whether it is a cancel, a missing file, an unsupported
                ''' type or a CRC failure.
                ''' </summary>
                Public Sub Task(ByVal SenderIsStopRequested As Logic.Threading.SignalHandler) Implements TaskQueueingThread.ITask.Task
                    If Not (
                        AppBase Is Nothing Or
                        PathCollection Is Nothing
                    ) Then

                        If PathCollection.Length <= 0 Then
                            Return
                        End If

                        AppBase.Echoing.TaskStartEcho("CrcCheck")
                        Dim CrcErrCount As UInt32 = 0
                        For i = 0 To Me.PathCollection.Length - 1

                            ' Blank entries are skipped without counting, yet they are included in
                            ' the completion total and in progress.
                            If String.IsNullOrWhiteSpace(Me.PathCollection(i)) Then
                                '空の場合スキップ
                                Continue For
                            End If

                            Dim p As Path = CType(Me.PathCollection(i), Path)
                            '進捗更新
                            AppBase.Echoing.Log.EchoProgressOutline(p)
                            '中断要求が出ていたら中断

                            Dim ExitCode = RESULT.USER_CANCEL
                            ' A stop request does not end the loop. Each remaining path is logged
                            ' as cancelled and counted as an error.
                            If SenderIsStopRequested IsNot Nothing AndAlso SenderIsStopRequested.Invoke() Then
                                ExitCode = RESULT.USER_CANCEL
                            ElseIf Not p.FileExists Then
                                ExitCode = RESULT.NO_FILE
                            Else
                                '初期化
                                ExitCode = RESULT.INVALID_FILE_EXT
                                ' The default compression setting is looked up by extension.
                                ' ExitCode stays INVALID_FILE_EXT when no handler or process is
                                ' found.
                                Dim Cmd = AppBase.DefaultCompressSetting.Item(p.Extention)
                                If Cmd IsNot Nothing Then
                                    Dim Archive As AppBase.ArchiveProcess = Cmd.CreateProcess(AppBase, SenderIsStopRequested)
                                    If Archive IsNot Nothing Then
                                        ExitCode = Archive.CrcCheck(CType(p.ToString, Path))
                                    End If
                                End If
                            End If

                            If ExitCode <> RESULT.OK Then
                                AppBase.Echoing.Log.Echo(String.Format("{0} {1}", ResultMessage(ExitCode), p.ToString), AppendLogArgs.LogType.Log)
                                CrcErrCount += 1
                            End If

                            ' Progress is reported as the index against the last index, so with 4
                            ' paths the final report is 3 of 3.
                            AppBase.Echoing.Progress.Echo(i, PathCollection.Length - 1)
                        Next

                        If 0 < CrcErrCount Then
                            Dim ErrMsg As String = String.Format("crc check error ({0} files error)", CrcErrCount)
                            AppBase.Echoing.Log.Echo(ErrMsg, AppendLogArgs.LogType.Log)
                            ' MsgBox is modal, so this worker waits until the box is dismissed.
                            MsgBox(ErrMsg)
                        Else
                            AppBase.Echoing.Log.Echo(String.Format("crc check complete ({0} files)", PathCollection.Length), AppendLogArgs.LogType.Log)
                            AppBase.Echoing.TaskCompletedEcho()
                        End If
                    End If
                End Sub
            End Class

            Partial Public Class EnumEntryTask
                Implements IAppBase
                Implements TaskQueueingThread.ITask

                Public Property AppBase As AppBase Implements IAppBase.AppBase
                ''' <summary>
                ''' Path is the archive to list, and ExitCode holds the listing result so callers
                ''' can read it after the task runs.
                ''' </summary>
                Public Path As String
                Public GetEntries As AppBase.Archive.EntryInfo()
                Public ExitCode As RESULT
                Public Sub New()
                End Sub
                Public Sub New(ByVal AppBase As AppBase, ByVal Path As String)
                    Me.AppBase = AppBase
                    Me.Path = Path
                End Sub
                ''' <summary>
                ''' Lists the archive's entries, publishes them sorted, and then queues a cover
                ''' search on the same entries. Early exits report why through TaskExitedEcho and
                ''' queue no cover search.
                ''' </summary>
                Public Sub Task(ByVal SenderIsStopRequested As Logic.Threading.SignalHandler) Implements TaskQueueingThread.ITask.Task
                    If AppBase Is Nothing Then
                        Return
                    End If

                    AppBase.Echoing.TaskStartEcho("Enum Entries")
                    AppBase.Echoing.Log.Echo("Enum Entries " & Path, AppendLogArgs.LogType.Status)


                    If Not IO.File.Exists(Path) Then
                        AppBase.Echoing.TaskExitedEcho("File Not Found " & Path)
                        Return
                    End If

                    ' Here the option set is looked up with the full path string rather than just
                    ' the extension.
                    Dim ArchSet As AppBase.ArchiveOptionConfig = AppBase.Config.ExportableGroup.DefaultCompressSetting.Item(Path)
                    If ArchSet Is Nothing Then
                        AppBase.Echoing.TaskExitedEcho("Not Supported FileType " & Path)
                        Return
                    End If

                    Dim Arc As AppBase.ArchiveProcess = ArchSet.CreateProcess(AppBase, SenderIsStopRequested)
                    If Arc Is Nothing Then
                        AppBase.Echoing.TaskExitedEcho("Not Supported FileType " & Path)
                        Return
                    End If
                    ' GetEntryList fills GetEntries. Any non-OK result ends the task before
                    ' publishing, leaving ExitCode set for callers.
                    ExitCode = Arc.GetEntryList(GetEntries, CType(Path, Logic.FileSystem.Path))
                    If ExitCode <> RESULT.OK Then
                        AppBase.Echoing.TaskExitedEcho("GetEntryList() Failed " & ResultMessage(ExitCode))
                        Return
                    End If


                    If GetEntries IsNot Nothing AndAlso 0 < GetEntries.Length Then
                        ' Sorting by entry path sets both the published order and the order in
                        ' which the cover search tests images.
                        Array.Sort(Of AppBase.Archive.EntryInfo)(GetEntries, New AppBase.Archive.EntryInfo.EntryPathComparer)
                    End If
                    AppBase.Echoing.ArchiveItemSelected.Echo(Path, ExitCode, GetEntries)

                    AppBase.Echoing.TaskCompletedEcho()

                    ' The cover search runs later on the sub-task queue and shares the same sorted
                    ' array. When GetEntries is Nothing, that task returns at once.
                    Dim Task As New Archive.Threading.CoverLoadTask
                    Task.AppBase = Me.AppBase
                    Task.Path = CType(Path, Logic.FileSystem.Path)
                    Task.Entries = GetEntries

                    AppBase.SubTask.Enqueue(Task)

                End Sub
            End Class
            Partial Public Class MainTask
                ''' <summary>
                ''' The queue thread that runs ArchiveTask jobs. Every access here locks on it, so
                ''' the IsWorkOut check and the enqueue cannot interleave with another caller that
                ''' uses the same lock.
                ''' </summary>
                Private Payload As New TaskQueueingThread
                Public Sub New(ByVal AppBase As AppBase)
                    Me.AppBase = AppBase
                End Sub


                Public ReadOnly Property IsWorkOut As Boolean
                    Get
                        SyncLock Payload
                            Return Payload.IsWorkOut
                        End SyncLock
                    End Get
                End Property
                ''' <summary>
                ''' Queues one ArchiveTask for the whole collection, but only while
                ''' Payload.IsWorkOut is True. A False return means nothing was queued and the
                ''' collection was not processed.
                ''' </summary>
                Public Function ArchiveTask(ByVal ArgsCollection As ObjectModel.ReadOnlyCollection(Of ArchiveItemScanArgs)) As Boolean
                    Dim IsQueued As Boolean = False
                    SyncLock Payload
                        If Payload.IsWorkOut Then
                            Payload.Enqueue(New ArchiveTask(AppBase, ArgsCollection))

                            IsQueued = True
                        End If
                    End SyncLock
                    Return IsQueued
                End Function
            End Class


        End Class
    End Class
End Class
