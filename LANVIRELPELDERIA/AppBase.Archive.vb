' Lists the entries of a RAR archive by running the rar executable in its verbose-list mode and
' parsing the console output line by line. Execute checks its inputs, starts the process with
' redirected output, and waits; ConsoleReader receives each line. A dash-only line opens the
' table, then lines alternate between a path line and a detail line until a second dash-only line
' closes it. The collected entries and a password flag are then read through ExitArray,
' ExitPathArray and IsNeedPass. Each instance runs once; the shared IsNeedPass builds a list-less
' instance only to probe for a password.
Imports System.Diagnostics.Process
Imports Logic.FileSystem
Imports System.Text.RegularExpressions
Imports System.Globalization
Imports System.Security.Cryptography

Partial Public Class AppBase

  Partial Public Class Archive
    Partial Public Class RarProcess
      Inherits ArchiveProcess.Impl(Of RarOptionConfig)

      Partial Private Class GetEntryListImplement
        ''' <summary>
        ''' Runs on the output-reading thread for each line, and the lock serializes these calls.
        ''' isReadStart waits for the opening dash line, isPathLine toggles between path and detail
        ''' lines, and isReadEnd stops parsing at the closing dash line. Blank lines are dropped
        ''' without flipping the toggle.
        ''' </summary>
        Private Sub ConsoleReader(ByVal sendingProcess As Object, ByVal outLine As System.Diagnostics.DataReceivedEventArgs)
          If Not String.IsNullOrWhiteSpace(outLine.Data) Then
            SyncLock Me
              If Not isReadStart Then
                If String.IsNullOrWhiteSpace(outLine.Data.Replace("-", "")) Then
                  '開始
                  isReadStart = True
                  isPathLine = True
                  Exit Sub                                          '行ループ条件
                Else
                  '開始マーカーなし
                End If
              Else
                If Not isReadEnd Then
                  If Not isPathLine AndAlso ret Is Nothing Then
                    ' Without a list (IsNeedPass) a detail line has no entry to fill.
                    isPathLine = True
                  ElseIf Not isPathLine Then
                    ' EntryInfo is a structure, since Info below is filled without New, so this is
                    ' a copy; the write-back at the end of the loop is what updates the list.
                    Dim Last As EntryInfo = ret(ret.Count - 1)
                    ' Groups are: 1 unpacked size, 2 packed size, 3 ratio percent, 4
                    ' day-month-year and time, 5 hex CRC; a non-digit attribute run may stand
                    ' before the date or after the time, or be missing. For
                    ' "30813437 22173802  72%  06-11-2012 11:22  ....A  e3851138" this gives
                    ' 30813437, 22173802, 0.72, 6 Nov 2012 11:22 and &HE3851138.
                    Const REGEX_PATTERN_PY_OUT As String = "\s*(\d+)\s+(\d+)\s+(\d+)%\s+(?:[^0-9\s]+\s*)?(\d+-\d+-\d+\s+\d+:\d+)\s+(?:[^0-9\s]+\s+)?([0-9a-f]+)"
                    ' Only the first match is used. A detail line with no match leaves the entry
                    ' holding just its path, and the toggle still returns to path mode.
                    For Each m As Match In Text.RegularExpressions.Regex.Matches(outLine.Data, REGEX_PATTERN_PY_OUT, RegexOptions.IgnoreCase)
                      '05
                      '30813437 22173802  72%  06-11-2012 11:22  ....A        e3851138 m3 s5 d4096 b3 DeflateNote: The archive is password protected, but contains no encrypted files.
                      '05B
                      '21877784 15965027  72%  18-08-2002 13:27   80f982f5 m3 s5 d4096 b3 Deflate
                      '05A
                      '48048006 33955200  70% A 21-07-2016 04:39  4c1a2a3b m3 d256MB
                      '04
                      '321347% A15-11-2012 23:53 e28af0f8m3s2MC
                      '04A
                      '50005 50013 0% AM 18-11-2012 03:00 5783da1f 04AのRR無しやドキュメント系とか
                      '04A
                      '900016 102643 0% AMC 02-03-2013 21:15 1a727090m3s2MC
                      '781995008 69107965 11% A 10-09-2015 17:24 3dd4150bm3s30GB
                      '784062276 67903743 17% A 07-09-2015 00:59 8fa70c06m3s30GB d512MB
                      '30813437 22173802  72%  06-11-2012 11:22  ....A        e3851138 m3 s5 d4096 b3 DeflateNote: The archive is password protected, but contains no encrypted files.

                      Last.ExtractSize = CLng(m.Groups(1).ToString)
                      Last.CompressedSize = CLng(m.Groups(2).ToString)
                      Last.CompressionRatio = CDbl(m.Groups(3).ToString) / 100.0
                      Last.ModifiedTime = Nothing
                      Dim tempDate As DateTime
                      ' If neither layout fits, ModifiedTime stays Nothing rather than holding a
                      ' wrong date.
                      If DateTime.TryParseExact(m.Groups(4).ToString, New String() {"d-M-y H:m", "d-M-yyyy H:m"}, Nothing, DateTimeStyles.None, tempDate) Then
                        Last.ModifiedTime = tempDate
                      End If
                      Dim tempUInt32 As UInt32
                      If UInt32.TryParse(m.Groups(5).ToString, NumberStyles.HexNumber, Nothing, tempUInt32) Then
                        Last.Crc32 = tempUInt32
                      End If
                      ret(ret.Count - 1) = Last
                      Exit For
                    Next
                    isPathLine = True
                  Else
                    ' The first character of a path line is a flag column. An asterisk there sets
                    ' the password sign, and it stays set for the rest of the run.
                    isPassSign = isPassSign OrElse outLine.Data.Substring(0, 1) = "*"
                    If ret IsNot Nothing Then
                      Dim Info As EntryInfo
                      Info.EntryPath = outLine.Data.Substring(1).Trim
                      ' A path that is empty once dashes are removed is the closing dash line, so
                      ' it ends the table instead of becoming an entry.
                      If Not String.IsNullOrWhiteSpace(Info.EntryPath.Replace("-", "")) Then
                        ret.Add(Info)
                      Else
                        isReadEnd = True
                      End If
                    End If
                    isPathLine = False
                  End If
                End If
              End If
            End SyncLock
          End If
        End Sub
        ''' <summary>
        ''' Passing False keeps ret Nothing, so only the password sign is gathered, and ExitArray
        ''' and ExitPathArray return Nothing.
        ''' </summary>
        Public Sub New(Optional ByVal isCreateList As Boolean = True)
          If isCreateList Then
            ret = New List(Of EntryInfo)
          Else
            ret = Nothing
          End If
        End Sub
        ''' <summary>
        ''' The checks run in order: archive, rar executable, config, then the one-shot guard. The
        ''' first failure is returned, and no process is started.
        ''' </summary>
        Public Function Execute(ByVal SrcArcPath As Path, ByVal BaseConfig As RarOptionConfig) As RESULT
          If Not SrcArcPath.FileExists Then
            Return RESULT.NO_FILE
          End If

          If Not IO.File.Exists(RarOptionConfig.RarPath) Then
            Return RESULT.ARCHIVE_LIB_NOT_FOUND
          End If

          If BaseConfig Is Nothing Then
            Return RESULT.NO_OBJECT
          End If

          If isExecute Then
            '2度目の実行は受け付けない
            Return RESULT.ARCHIVE_EXTRACT_INVALID_PARAMS
          End If
          isExecute = True

          Dim ExitCode As RESULT = RESULT.OK
          Dim Prc As New System.Diagnostics.Process
          Try
            AddHandler Prc.OutputDataReceived, AddressOf ConsoleReader
            With Prc.StartInfo
              .FileName = RarOptionConfig.RarPath
              ' Builds the command line rar v "<archive>" *.*, whose listing table ConsoleReader
              ' parses.
              .Arguments = "v """ & SrcArcPath.ToString & """ *.*"
              .CreateNoWindow = True
              .UseShellExecute = False
              .RedirectStandardOutput = True
            End With
            Prc.Start()
            Prc.BeginOutputReadLine()
            ' The parameterless WaitForExit also waits for the asynchronous output events to
            ' finish, so ret is complete when it returns.
            Prc.WaitForExit()
            ' Only five codes are mapped. WARNING and the other failure codes leave ExitCode at OK
            ' and are only printed as debug output.
            Select Case Prc.ExitCode
              Case RarProcess.EXITCODE.SUCCESS
              Case RarProcess.EXITCODE.NO_FILES_ERROR, RarProcess.EXITCODE.OPEN_ERROR
                ExitCode = RESULT.NO_FILE
              Case RarProcess.EXITCODE.CRC_ERROR
                ExitCode = RESULT.ARCHIVE_CRC_ERR
              Case RarProcess.EXITCODE.USER_BREAK
                ExitCode = RESULT.USER_CANCEL
              Case Else
                Debug.Print("{0}", Prc.ExitCode)
            End Select
          Catch ex As Exception
            ExitCode = RESULT.ARCHIVE_EXTRACT_ERR
          Finally
            Prc.Close()
            Prc.Dispose()
            Prc = Nothing
          End Try

          ' Any failure seen after an asterisk is reported as a password mismatch, replacing the
          ' specific code. For example, CRC_ERROR with a flagged entry becomes
          ' ARCHIVE_PASSWORD_MISSMATCH.
          If (ExitCode <> RESULT.OK) And (isPassSign) Then
            ExitCode = RESULT.ARCHIVE_PASSWORD_MISSMATCH
          End If
          If (ExitCode <> RESULT.OK) Or (ret Is Nothing) Then
            '解析不能
          Else
            '解析できた
          End If
          Return ExitCode
        End Function
        ''' <summary>
        ''' Returns Nothing, not an empty array, when there is no list or the list has no entries.
        ''' </summary>
        Public Function ExitPathArray() As String()
          Dim arr As String() = Nothing
          If ret IsNot Nothing Then
            If 0 < ret.Count Then
              ReDim arr(ret.Count - 1)
              Logic.CopyTo(arr, ret)
            End If
          End If
          Return arr
        End Function
        ''' <summary>
        ''' Follows the same rule of Nothing when empty. The array holds copies of the structures,
        ''' so editing it leaves the list unchanged.
        ''' </summary>
        Public Function ExitArray() As EntryInfo()
          Dim arr As EntryInfo() = Nothing
          If ret IsNot Nothing Then
            If 0 < ret.Count Then
              ReDim arr(ret.Count - 1)
              ret.CopyTo(arr)
            End If
          End If
          Return arr
        End Function
        Public Function IsNeedPass() As Boolean
          Return isPassSign
        End Function
        ''' <summary>
        ''' A failed listing returns its own code. A clean listing with an asterisk on any path line
        ''' returns ARCHIVE_PASSWORD_MISSMATCH, and anything else returns OK.
        ''' </summary>
        Public Shared Function IsNeedPass(ByVal Path As String, ByVal BaseConfig As RarOptionConfig) As RESULT
          Dim impl As New GetEntryListImplement(isCreateList:=False)
          Dim ret As RESULT = impl.Execute(CType(Path, Logic.FileSystem.Path), BaseConfig)
          If ret = RESULT.OK Then
            If impl.IsNeedPass Then
              Return RESULT.ARCHIVE_PASSWORD_MISSMATCH
            End If
          End If
          Return ret
        End Function
      End Class

      ''' <summary>
      ''' These are the rar process exit codes that Execute compares with Prc.ExitCode.
      ''' </summary>
      Private Enum EXITCODE As Int32
        SUCCESS = 0
        WARNING = 1
        FATAL_ERROR = 2
        CRC_ERROR = 3
        LOCKED_ARCHIVE = 4
        WRITE_ERROR = 5
        OPEN_ERROR = 6
        USER_ERROR = 7
        MEMORY_ERROR = 8
        CREATE_ERROR = 9
        NO_FILES_ERROR = 10
        USER_BREAK = 255
      End Enum
    End Class
  End Class
End Class
