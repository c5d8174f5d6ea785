' Copies a file in fixed-size chunks under a temporarily raised thread priority, reporting
' progress and polling a stop signal at chunk intervals. It also defines a queued task that walks
' a collection of archive scan arguments. BinaryFileCopy deletes any existing destination first
' and removes a failed or cancelled copy. On success the destination also receives the source's
' timestamps and attributes. ArchiveTask reports start, per-item progress and completion through
' AppBase.Echoing, and stops at the first cancel or critical item failure.
Imports System.Collections.ObjectModel
Imports System.Threading
Imports Logic.FileSystem
Imports System.Media
Imports Logic.Threading

Partial Public Class AppBase
  Partial Public Class Archive
    Partial Public Class Threading
      ''' <summary>
      ''' This is the chunk size in bytes; the two intervals below count chunks, not bytes.
      ''' </summary>
      Public Const FILECOPY_BUFFERSIZE As Int32 = 8192
      Public Const FILECOPY_LOGINTERVAL As Int32 = 128
      Public Const FILECOPY_CANCELINTERVAL As Int32 = 512

      ''' <summary>
      ''' Returns NO_OBJECT, NO_FILE or FILECOPY_ERR before touching the disk when an input is
      ''' missing or the source and destination are equal. The thread's original priority is
      ''' restored in Finally whatever the outcome.
      ''' </summary>
      Public Shared Function BinaryFileCopy(ByVal AppBase As AppBase, ByVal DestPath As Path, ByVal SrcPath As Path, Optional ByVal IsStopRequested As SignalHandler = Nothing, Optional ByVal TemporaryPriority As ThreadPriority = ThreadPriority.Highest) As RESULT
        If AppBase Is Nothing Or DestPath Is Nothing Or SrcPath Is Nothing Then
          Return RESULT.NO_OBJECT
        ElseIf Not SrcPath.FileExists Then
          Return RESULT.NO_FILE
        ElseIf DestPath.Equals(SrcPath) Then
          Return RESULT.FILECOPY_ERR
        End If

        Dim ExitCode As RESULT = RESULT.OK
        Dim buff(FILECOPY_BUFFERSIZE - 1) As Byte
        Dim reader As System.IO.FileStream = Nothing
        Dim writer As System.IO.FileStream = Nothing
        Dim readLen As Int32 = 0
        Dim sumLen As Int64 = 0
        Dim SrcInfo As System.IO.FileInfo = Nothing
        Dim DestInfo As System.IO.FileInfo = Nothing
        Dim logIntervalCounter As Int32 = 0
        Dim cancelIntervalCounter As Int32 = 0
        Dim CurrentPriority As ThreadPriority = Thread.CurrentThread.Priority
        Try
          AppBase.Echoing.Log.Echo("FileCopySrc " & SrcPath.ToString, AppendLogArgs.LogType.Status)
          AppBase.Echoing.Log.Echo("FileCopyDest " & DestPath.ToString, AppendLogArgs.LogType.Status)
          Thread.CurrentThread.Priority = TemporaryPriority
          SrcInfo = New System.IO.FileInfo(SrcPath.ToString)
          ' The total length is read once, up front, to compute the progress percentage.
          Dim sumOfLen As Int64 = SrcInfo.Length
          SrcInfo = Nothing
          DestPath.DeleteFile()
          ' With an internal buffer size of 4, buffering is left to the 8192-byte array.
          ' FileShare.None on both streams keeps others out during the copy.
          writer = New System.IO.FileStream(DestPath.ToString, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None, 4)
          reader = New System.IO.FileStream(SrcPath.ToString, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.None, 4)
          Do
            '1回に付きFILECOPY_BUFFERSIZEバイトを書き出す処理を繰り返す
            Dim retryCount As Int32 = 0
            ' An IOException counts as -1 and is retried. After 8 failed attempts readLen stays -1
            ' and the copy ends with FILECOPY_ERR, while a read of 0 means end of file.
            Do
              Try
                readLen = reader.Read(buff, 0, buff.Length)
              Catch ex As System.IO.IOException
                readLen = -1
              End Try
              If 0 <= readLen Then Exit Do
              retryCount += 1
              If 7 < retryCount Then Exit Do
            Loop
            If readLen <= 0 Then
              If readLen >= 0 Then
                '終了
              Else
                ExitCode = RESULT.FILECOPY_ERR
              End If
              Exit Do
            End If
            '書き出してループ条件を更新する
            writer.Write(buff, 0, readLen)
            sumLen += readLen
            'FILECOPY_LOGINTERVAL回に一度だけ進捗を通知する
            If FILECOPY_LOGINTERVAL <= logIntervalCounter Then
              ' The counter reaches 128 before reporting, so progress is sent every 129 chunks
              ' (1,056,768 bytes). For a 10,000,000-byte file the first report is Fix(10.57) = 10.
              ' A zero-length source ends at its first read, before this division is reached.
              AppBase.Echoing.Progress.Echo(CInt(Fix(sumLen / sumOfLen * 100)), 100)
              logIntervalCounter = 0
            Else
              logIntervalCounter += 1
            End If
            'FILECOPY_CANCELINTERVAL回に1度だけキャンセル要求を確認する
            If FILECOPY_CANCELINTERVAL <= cancelIntervalCounter Then
              ' Every 513 chunks (4,202,496 bytes) the priority drops to Lowest around a
              ' zero-timeout Join and is raised again before the stop signal is polled.
              Thread.CurrentThread.Priority = ThreadPriority.Lowest
              Thread.CurrentThread.Join(0)
              Thread.CurrentThread.Priority = TemporaryPriority
              If IsStopRequested IsNot Nothing AndAlso IsStopRequested.Invoke Then
                ExitCode = RESULT.USER_CANCEL
                Exit Do
              Else
                '継続
              End If
              cancelIntervalCounter = 0
            Else
              cancelIntervalCounter += 1
            End If
          Loop
        Catch ex As Exception
          ' The rethrow leaves after Finally, which removes the partial destination, so the
          ' attribute copy below is not reached.
          ExitCode = RESULT.NO_FILE
          Throw
        Finally
          If writer IsNot Nothing Then writer.Close()
          If reader IsNot Nothing Then reader.Close()
          ' The partial file is deleted only if the writer was opened, which means this call
          ' created or truncated it.
          If ExitCode = RESULT.NO_FILE AndAlso writer IsNot Nothing Then DestPath.DeleteFile()
          Thread.CurrentThread.Priority = CurrentPriority
        End Try
        '作成したファイルを破棄して終了
        If Not ExitCode = RESULT.OK Then
          ' Cancelled and failed-read copies are deleted here, since Finally deletes only in the
          ' NO_FILE case.
          DestPath.DeleteFile()
        Else
          Try
            ' Metadata is copied after both streams are closed, so the final writes don't
            ' overwrite these times.
            SrcInfo = New System.IO.FileInfo(SrcPath.ToString)
            DestInfo = New System.IO.FileInfo(DestPath.ToString)
            DestInfo.CreationTime = SrcInfo.CreationTime
            DestInfo.LastAccessTime = SrcInfo.LastAccessTime
            DestInfo.LastWriteTime = SrcInfo.LastWriteTime
            DestInfo.Attributes = SrcInfo.Attributes
          Catch ex As Exception
            Throw
          End Try
        End If
        Return ExitCode
      End Function

      Partial Public Class ArchiveTask
        Implements IAppBase
        Implements TaskQueueingThread.ITask

        Public Sub New(ByVal AppBase As AppBase, ByVal ArgsCollection As ReadOnlyCollection(Of ArchiveItemScanArgs))
          Me.AppBase = AppBase
          Me.ArgsCollection = ArgsCollection
        End Sub

        Public Property AppBase As AppBase Implements IAppBase.AppBase

        Public Property ArgsCollection As ReadOnlyCollection(Of ArchiveItemScanArgs)

        ''' <summary>
        ''' Does nothing if AppBase or the collection is missing or empty. Cancellation is checked
        ''' before each item, and both a cancel and a critical item failure return without
        ''' TaskCompletedEcho. Progress counts finished items out of the collection size.
        ''' </summary>
        Public Overloads Sub Task(ByVal SenderIsStopRequested As SignalHandler) Implements TaskQueueingThread.ITask.Task
          If (AppBase Is Nothing) Or (ArgsCollection Is Nothing) Then
          ElseIf ArgsCollection.Count <= 0 Then
            'error finished
          Else
            AppBase.Echoing.TaskStartEcho("ArchiveTask")
            If Not AppBase.Config.Locations.WorkFolder.IsReady Then
              AppBase.Echoing.TaskExitedEcho("Temporary Folder Error")
            Else
              Dim TaskedCount As Int32 = 0
              For Each Args In ArgsCollection
                If (SenderIsStopRequested IsNot Nothing) AndAlso SenderIsStopRequested.Invoke Then
                  AppBase.Echoing.TaskExitedEcho("User Cancel Exited")
                  Exit Sub
                ElseIf DoEachTaskIsCriticalError(Args, SenderIsStopRequested) Then
                  AppBase.Echoing.TaskExitedEcho($"UserProcessCriticalFailed[{Args.Data.PresetName}] {Args.Path}")
                  Exit Sub
                End If

                TaskedCount += 1
                AppBase.Echoing.Progress.Echo(TaskedCount, ArgsCollection.Count)
              Next
              AppBase.Echoing.TaskCompletedEcho()
            End If
          End If
        End Sub
      End Class
    End Class
  End Class
End Class
