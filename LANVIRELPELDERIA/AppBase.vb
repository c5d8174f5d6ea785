' AppBase keeps the loaded configuration, the echo and task objects, and shared tables that turn
' RESULT and PDTASK codes into Japanese messages. Its nested Archive types describe archive
' entries and drive an external rar executable through System.Diagnostics.Process. RarOptionConfig
' clamps and normalizes the user's RAR settings and builds the rar switches, and CreateProcess
' returns a RarProcess bound to that config. Each RarProcess method checks its preconditions,
' launches rar, maps the exit code to a RESULT, and streams rar's output to AppBase.Echoing when
' an AppBase was supplied. RarOptionConfig.RarPath is shared, and every RarProcess call returns
' ARCHIVE_LIB_NOT_FOUND until it names an existing file.
Imports Logic
Imports Math = System.Math


Partial Public Class AppBase

#Region "静的メンバー"

	''' <summary>実行ファイルのパス</summary>
	Public Shared ReadOnly ExecutingLocation As New LocalLocation(System.Reflection.Assembly.GetExecutingAssembly, Nothing, True)

	'''<summary>実行ファイルの場所に吐き出す例外ログのパス</summary>
	Public Shared ReadOnly ExceptionLog As New ExceptionLog(FileSystem.JoinPathElements(ExecutingLocation.UserAppDataPath.ToString, "exception.txt"), 20000)


#End Region

	''' <summary>
	''' Not every RESULT has to appear here, because ResultMessage treats a missing key as an empty
	''' message.
	''' </summary>
	Private Shared ReadOnly ResultsBuf As New Dictionary(Of RESULT, String) From _
		{
		 {RESULT.OK, "エラーはありません"}, _
		 {RESULT.EXECUTE, "処理すべきファイルでした"}, _
		 {RESULT.USER_CANCEL, "ユーザーによってキャンセルされました"}, _
		 {RESULT.NO_OBJECT, "オブジェクトがありません"}, _
		 {RESULT.NO_FILE, "ファイルが見つかりません"}, _
		 {RESULT.NO_DIRECTORY, "ディレクトリが見つかりません"}, _
		 {RESULT.INVALID_FILE_EXT, "非対応のファイル形式です"}, _
		 {RESULT.INVALID_BOOT_OPTION, "起動オプションが不正です"}, _
		 {RESULT.FILECOPY_ERR, "ファイルのコピーに失敗しました"}, _
		 {RESULT.CONFIG_SAVE_ERR, "設定ファイルの保存に失敗しました"}, _
		 {RESULT.CONFIG_LOAD_ERR, "設定ファイルの読込に失敗しました"}, _
		 {RESULT.CONFIG_FORMAT_ERR, "設定ファイルの形式が不正です"}, _
		 {RESULT.PRESET_CMD_BLANK, "コマンドを記述して下さい"}, _
		 {RESULT.PRESET_CMD_PARSE_ERR, "コマンドを解析できません"}, _
		 {RESULT.PRESET_CMD_NOT_EXIST, "実行ファイルが見つかりません"}, _
		 {RESULT.ARCHIVE_PASSWORD_MISSMATCH, "パスワード保護された書庫です"}, _
		 {RESULT.ARCHIVE_CRC_ERR, "アーカイブファイルのCRCエラーです"}, _
		 {RESULT.ARCHIVE_LIB_NOT_FOUND, "アーカイブ実行ファイルが見つかりません"}, _
		 {RESULT.ARCHIVE_COMPRESS_ERR, "書庫ファイルの圧縮に失敗しました"}, _
		 {RESULT.ARCHIVE_COMPRESS_INVALID_PARAMS, "書庫ファイルの圧縮パラメータが不正です"}, _
		 {RESULT.ARCHIVE_EXTRACT_ERR, "書庫ファイルの展開に失敗しました"}, _
		 {RESULT.ARCHIVE_EXTRACT_INVALID_PARAMS, "書庫ファイルの展開パラメータが不正です"}, _
		 {RESULT.ARCHIVE_SCAN_PROCESS_ERR, "書庫ファイルのサンプリング処理に失敗しました"}, _
		 {RESULT.ARCHIVE_SCAN_PROCESS_EXITCODE_ERR, "書庫ファイルのサンプリング処理中にプロセスからエラーが報告されました"}, _
		 {RESULT.ARCHIVE_USER_PROCESS_ERR, "書庫ファイルのユーザープロセス処理に失敗しました"} _
		}

	''' <summary>
	''' Checks with ContainsKey before reading, so an unlisted code yields String.Empty rather than
	''' an exception.
	''' </summary>
	Public Shared Function ResultMessage(ByVal enErr As RESULT) As String
		If AppBase.ResultsBuf.ContainsKey(enErr) Then Return AppBase.ResultsBuf(enErr)
		Return String.Empty
	End Function

	Private Shared ReadOnly hashTaskFlagMsg As New Dictionary(Of PDTASK, String) From _
	{
	 {PDTASK.ERR_FILENOTEXISTS, "ファイルが見つかりません"}, _
	 {PDTASK.ERR_DIRNOTEXISTS, "ディレクトリが見つかりません"}, _
	 {PDTASK.ERR_INVALID_CMD, "スキャンコマンドの解析エラー、または置換できないキーワード"}, _
	 {PDTASK.ERR_SCANCMD, "スキャンコマンドの実行エラー"}, _
	 {PDTASK.ERR_SCANCMD_INVALIDEXIT, "スキャンコマンドの異常終了"}, _
	 {PDTASK.FILTERED, "フィルター対象ファイル"}, _
	 {PDTASK.HASDELETE, "削除対象ファイルリストを持っています"}, _
	 {PDTASK.DELETE, "削除対象ファイル"}, _
	 {PDTASK.USERCMD, "ユーザーコマンドを行う予定"},
	 {PDTASK.USERCANCEL, "ユーザーキャンセルを受け付けました"}}

	''' <summary>
	''' Uses Item without a ContainsKey check, so any PDTASK value missing from hashTaskFlagMsg
	''' throws KeyNotFoundException.
	''' </summary>
	Public Shared Function GetTaskFlagMsg(ByVal e As PDTASK) As String
		Return hashTaskFlagMsg.Item(e)
	End Function

	''' <summary>
	''' Field initializers run before the constructor body, so MainTask receives Me before
	''' Config.ImportFromXml has loaded anything.
	''' </summary>
	Public ReadOnly Config As New Configuration
	Public ReadOnly Echoing As New EchoingObject
	Public ReadOnly MainTask As New Archive.Threading.MainTask(Me)
	Private SubTask As New Logic.Threading.TaskQueueingThread

	Public Sub New(Optional ByVal Path As FileSystem.Path = Nothing)
		Me.Config.ImportFromXml(Path)
	End Sub

	''' <summary>
	''' This and the following properties read through Config.ExportableGroup on every access, so
	''' they reflect whatever that group holds at the time of the call.
	''' </summary>
	Public ReadOnly Property ArchiveTaskConfig() As ArchiveTaskOptionConfig
		Get
			Return Me.Config.ExportableGroup.ArchiveTaskConfig
		End Get
	End Property

	Public ReadOnly Property ArchiveTaskPresets() As ArchiveTaskPreset.Collection
		Get
			Return Me.Config.ExportableGroup.ArchiveTaskPresets
		End Get
	End Property

	Public ReadOnly Property DefaultCompressSetting() As ArchiveOptionConfigCollection
		Get
			Return Me.Config.ExportableGroup.DefaultCompressSetting
		End Get
	End Property

	Public ReadOnly Property EntryTaskPresets() As EntryTaskPreset.Collection
		Get
			Return Me.Config.ExportableGroup.EntryTaskPresets
		End Get
	End Property

	Public ReadOnly Property ImagingConfig() As ImagingOptionConfig
		Get
			Return Me.Config.ExportableGroup.ImagingOption
		End Get
	End Property

	Partial Public Class Archive

		''' <summary>一つのエントリ情報</summary>
		Public Structure EntryInfo

			''' <summary>エントリのパス(相対)</summary>
			Public EntryPath As String
			''' <summary>エントリの更新日付(UTC)(取得できる場合)</summary>
			Public ModifiedTime? As Date
			''' <summary>圧縮サイズ [byte]</summary>
			Public CompressedSize? As Int64
			''' <summary>非圧縮サイズ [byte]</summary>
			Public ExtractSize? As Int64
			''' <summary>圧縮率 0以上のパーセント表記</summary>
			Public CompressionRatio? As Double
			''' <summary>CRC32 ※ZIPの場合これがない</summary>
			Public Crc32? As System.UInt32
			''' <summary>CRC32 ※ZIPの場合これがない</summary>
			Public Function CrcHex8() As String
				' A missing CRC returns Nothing, not an empty string. Otherwise "X8" gives 8
				' zero-padded uppercase hex digits, so 255 becomes "000000FF".
				If Not Me.Crc32.HasValue Then Return Nothing
				Return Me.Crc32.Value.ToString("X8")
			End Function

			Public Overrides Function ToString() As String
				Return Me.EntryPath
			End Function

			''' <summary>
			''' Orders entries only by EntryPath using FileSystem.PathBase.Compare, for sorting with
			''' Array.Sort or List.Sort.
			''' </summary>
			Public Class EntryPathComparer
				Implements IComparer(Of EntryInfo)
				Public Function Compare(x As EntryInfo, y As EntryInfo) As Integer Implements IComparer(Of EntryInfo).Compare
					Return FileSystem.PathBase.Compare(x.EntryPath, y.EntryPath)
				End Function
			End Class

		End Structure


#Region "RarOptionConfig"

		<Serializable()> _
		Public Class RarOptionConfig : Inherits ArchiveOptionConfig

			''' <summary>
			''' As a Shared field it belongs to the type rather than to an instance, so it is not
			''' carried in a serialized config, and all RarProcess instances use the same
			''' executable.
			''' </summary>
			Public Shared RarPath As String

#Region "Command Line Arguments"
			Public Const EXT As String = "rar"

			''' <summary>
			''' Serves as the display text for TextInformation and as the reverse lookup for
			''' GetCompressionLevel, so a level missing here cannot be parsed back or shown.
			''' </summary>
			Public Shared ReadOnly CompressionLevelText As New Dictionary(Of RarCompressionLv, String) From _
			{
			 {RarCompressionLv.None, "無圧縮"}, _
			 {RarCompressionLv.BestSpeed, "最高速度"}, _
			 {RarCompressionLv.Speed, "速度重視"}, _
			 {RarCompressionLv.Normal, "標準"}, _
			 {RarCompressionLv.Compress, "圧縮重視"}, _
			 {RarCompressionLv.BestCompress, "最高圧縮"} _
			}

			''' <summary>
			''' Linear search comparing str with each label by exact ordinal match. Nothing or an
			''' unknown label falls back to Normal, and str is never modified despite ByRef.
			''' </summary>
			Public Shared Function GetCompressionLevel(ByRef str As String) As RarCompressionLv
				For Each lv In CompressionLevelText.Keys
					Dim s = CompressionLevelText.Item(lv)
					If String.Equals(str, s) Then Return lv
				Next
				Return RarCompressionLv.Normal
			End Function
			Private _nLv As RarCompressionLv = RarCompressionLv.Normal
			Private _nRR As Int32 = RECOVERYRECORD_DEF
			Private _nThread As Int32 = THREAD_DEF

			Private _IgnoreExt As String = Nothing
			Private _StoreExt As String = Nothing

#End Region


			Public Sub New()
			End Sub
			''' <summary>
			''' Copy constructor used by Clone. With a Nothing src the defaults from the field
			''' initializers stay. Blank or whitespace extension strings are not copied and remain
			''' Nothing.
			''' </summary>
			Public Sub New(ByRef src As RarOptionConfig)
				Me.New
				With src
					If (src Is Nothing) Then Return
					Me._nLv = src._nLv
					Me._nRR = src._nRR
					Me._nThread = src._nThread
					If Not String.IsNullOrWhiteSpace(src._IgnoreExt) Then Me._IgnoreExt = String.Copy(src._IgnoreExt)
					If Not String.IsNullOrWhiteSpace(src._StoreExt) Then Me._StoreExt = String.Copy(src._StoreExt)
				End With
			End Sub


			Public Property nLv() As RarCompressionLv
				Get
					Return Me._nLv
				End Get
				Set(ByVal value As RarCompressionLv)
					' Clamps the underlying value to 0..5, so 9 is stored as 5 and -1 as 0.
					' CompressDir appends this numeric value after -m.
					Me._nLv = CType(Math.Min(Math.Max(value, 0), 5), RarCompressionLv)
				End Set
			End Property
			Public Const RECOVERYRECORD_MAX As Int32 = 10
			Public Const RECOVERYRECORD_MIN As Int32 = 0
			Public Const RECOVERYRECORD_DEF As Int32 = 3
			Public Property nRecoveryRecord() As Int32
				Get
					Return Me._nRR
				End Get
				Set(ByVal value As Int32)
					' Clamps to 0..10, for example 15 to 10. A value of 0 makes CompressDir leave
					' out the -rr switch entirely.
					Me._nRR = Math.Min(Math.Max(value, RECOVERYRECORD_MIN), RECOVERYRECORD_MAX)
				End Set
			End Property
			Public Const THREAD_MAX As Int32 = 4
			Public Const THREAD_MIN As Int32 = 1
			Public Const THREAD_DEF As Int32 = 2
			Public Property nThread() As Int32
				Get
					Return Me._nThread
				End Get
				Set(ByVal value As Int32)
					' Clamps to 1..4, so 8 becomes 4 and 0 becomes 1. The stored value is passed
					' to rar as -mt.
					Me._nThread = Math.Min(Math.Max(value, THREAD_MIN), THREAD_MAX)
				End Set
			End Property

			Public Property IgnoreExt() As String
				Get
					Return Me._IgnoreExt
				End Get
				Set(ByVal value As String)
					Me._IgnoreExt = Nothing
					If value IsNot Nothing Then
						' Round-trips the text through Extention.Collection so the stored form is
						' the collection's ToString. Nothing clears the value.
						Me._IgnoreExt = (New FileSystem.Extention.Collection(value)).ToString
					End If
				End Set
			End Property

			Public Property StoreExt() As String
				Get
					Return Me._StoreExt
				End Get
				Set(ByVal value As String)
					Me._StoreExt = Nothing
					If value IsNot Nothing Then
						' Same normalization as IgnoreExt. StoreExtSwitch places this normalized
						' string directly after -ms.
						Me._StoreExt = (New FileSystem.Extention.Collection(value)).ToString
					End If
				End Set
			End Property

			Public Function IgnoreExtSwitch() As String
				' Rebuilds the collection from the stored text and lets ExtJoin join each
				' extension with the "-x*." prefix and a space separator, forming the exclusion
				' switches CompressDir appends.
				With New FileSystem.Extention.Collection(Me.IgnoreExt)
					Return AppBase.ArchiveOptionConfig.ExtJoin(.ToArray, "-x*.", " ")
				End With
			End Function

			Public Function StoreExtSwitch() As String

				' IIf evaluates both branches and returns Object, which is converted to String on
				' return. A blank StoreExt gives Nothing, and CompressDir then skips the switch.
				Return IIf( _
				   String.IsNullOrWhiteSpace(Me.StoreExt), _
				   Nothing, _
				   "-ms" & Me.StoreExt)

			End Function

			Public Overrides Function Extention() As FileSystem.Extention
				' The "rar" constant is converted to FileSystem.Extention on return. CompressDir
				' passes this extension to CompressPathInfo.
				Return AppBase.Archive.RarOptionConfig.EXT
			End Function

			''' <summary>
			''' With Normal, 2 threads, recovery 3 and no extensions, this yields "RAR CompressLv=標準
			''' Thread=2 RR3%". Extension parts are added only when non-blank.
			''' </summary>
			Public Overrides Function TextInformation() As String
				Dim sIgnore As String = ""
				Dim sStore As String = ""
				If Not String.IsNullOrWhiteSpace(Me._IgnoreExt) Then
					sIgnore = " IgnoreExt=" & Me._IgnoreExt
				End If
				If Not String.IsNullOrWhiteSpace(Me._StoreExt) Then
					sStore = " StoreExt=" & Me._StoreExt
				End If
				Return String.Format( _
				  "RAR CompressLv={0} Thread={1} RR{2}%{3}{4}", _
				  CompressionLevelText.Item(Me._nLv), _
				  Me._nThread, _
				  Me._nRR, _
				  sIgnore, _
				  sStore)
			End Function

			Public Overrides Function Clone() As Object
				' Clones through the copy constructor, so Clone follows the same blank-extension
				' rule.
				Return New RarOptionConfig(Me)
			End Function


			Public Overrides Function CreateProcess(Optional AppBase As AppBase = Nothing, Optional IsStopReq As Logic.Threading.SignalHandler = Nothing) As AppBase.ArchiveProcess
				' AppBase and IsStopReq may be Nothing. Without an AppBase, all rar output and
				' progress is dropped instead of echoed.
				Return New RarProcess(Me, AppBase, IsStopReq)
			End Function

		End Class


		Partial Public Class RarProcess : Inherits AppBase.ArchiveProcess.Impl(Of AppBase.Archive.RarOptionConfig)

			Public Sub New(src As AppBase.Archive.RarOptionConfig, AppBase As AppBase, Optional IsStopReq As Logic.Threading.SignalHandler = Nothing)
				MyBase.New(src, AppBase, IsStopReq)
			End Sub

			Public Overrides Function CrcCheck(Path As FileSystem.Path) As AppBase.RESULT

				' Preconditions are checked in this order: the archive file, then the rar
				' executable, then the bound config.
				If Not Path.FileExists Then Return AppBase.RESULT.NO_FILE
				If Not IO.File.Exists(RarOptionConfig.RarPath) Then Return AppBase.RESULT.ARCHIVE_LIB_NOT_FOUND
				If Me.BaseConfig Is Nothing Then Return AppBase.RESULT.NO_OBJECT

				Dim enRet = AppBase.RESULT.OK
				Using p As New System.Diagnostics.Process

					Try
						'オプションの設定
						p.StartInfo.FileName = RarOptionConfig.RarPath
						' "t" tests the archive. "-p-" stops rar from prompting for a password, so
						' a protected archive ends with an exit code instead of blocking
						' WaitForExit.
						p.StartInfo.Arguments = "t -p- " & """" & Path.ToString & """"
						p.StartInfo.CreateNoWindow = True
						p.StartInfo.UseShellExecute = False
						p.StartInfo.RedirectStandardOutput = True
						' The handler must be attached before Start and the asynchronous read
						' begun after it. This keeps the redirected pipe drained so rar cannot
						' stall on a full buffer.
						AddHandler p.OutputDataReceived, AddressOf Me.DefaultConsoleEcho

						p.Start()
						p.BeginOutputReadLine()
						' The parameterless WaitForExit also waits for the asynchronous output
						' handlers to finish, so all lines are echoed before the exit code is
						' read.
						p.WaitForExit()

						' Only the listed exit codes change enRet. Any other code returns OK.
						Select Case p.ExitCode

							Case RarProcess.EXITCODE.SUCCESS
								'OK
							Case RarProcess.EXITCODE.NO_FILES_ERROR, RarProcess.EXITCODE.OPEN_ERROR
								'書庫が存在しない
								enRet = AppBase.RESULT.NO_FILE
							' A CRC failure can also mean a wrong or missing password, so
							' IsNeedPass is asked to tell ARCHIVE_PASSWORD_MISSMATCH apart from a
							' genuine CRC error.
							Case RarProcess.EXITCODE.CRC_ERROR
								'パスワードがあってないと思う
								If GetEntryListImplement.IsNeedPass(Path.ToString, Me.BaseConfig) = AppBase.RESULT.ARCHIVE_PASSWORD_MISSMATCH Then
									enRet = AppBase.RESULT.ARCHIVE_PASSWORD_MISSMATCH
								Else
									enRet = AppBase.RESULT.ARCHIVE_CRC_ERR
								End If
							Case RarProcess.EXITCODE.USER_BREAK
								'ユーザーキャンセル
								enRet = AppBase.RESULT.USER_CANCEL
						End Select

					Catch ex As Exception
						' Rethrows with the original stack, and Using still disposes the process.
						Throw
					End Try

				End Using

				Return enRet

			End Function

			Public Overrides Function Extract(DestDir As FileSystem.Path, SrcArcPath As FileSystem.Path) As AppBase.RESULT

				If Not SrcArcPath.FileExists Then Return AppBase.RESULT.NO_FILE
				If Not IO.File.Exists(RarOptionConfig.RarPath) Then Return AppBase.RESULT.ARCHIVE_LIB_NOT_FOUND
				If Me.BaseConfig Is Nothing Then Return AppBase.RESULT.NO_OBJECT

				Try
					' The destination folder is created first because rar runs with it as the
					' working directory.
					If Not DestDir.DirectoryExists Then IO.Directory.CreateDirectory(DestDir.ToString)
				Catch ex As Exception
					Throw
				End Try

				Dim enRet = AppBase.RESULT.OK
				Using p As New System.Diagnostics.Process

					Try
						'オプションの設定
						p.StartInfo.FileName = RarOptionConfig.RarPath
						' "x" extracts into the working directory with the thread count from the
						' config. SrcArcPath is formatted through its ToString.
						p.StartInfo.Arguments = String.Format("x -p- -mt{0} ""{1}""", Me.BaseConfig.nThread, SrcArcPath)
						p.StartInfo.CreateNoWindow = True
						p.StartInfo.UseShellExecute = False
						p.StartInfo.WorkingDirectory = DestDir.ToString
						p.StartInfo.RedirectStandardOutput = True

						' ExtractProgressEcho forwards percentages to the progress echo as well as
						' logging each line.
						AddHandler p.OutputDataReceived, AddressOf Me.ExtractProgressEcho

						p.Start()
						p.BeginOutputReadLine()
						p.WaitForExit()

						Select Case p.ExitCode

							Case RarProcess.EXITCODE.SUCCESS
								'OK
							Case RarProcess.EXITCODE.NO_FILES_ERROR, RarProcess.EXITCODE.OPEN_ERROR
								'書庫が存在しない
								enRet = AppBase.RESULT.NO_FILE
							Case RarProcess.EXITCODE.CRC_ERROR
								'パスワードがあってないと思う
								If GetEntryListImplement.IsNeedPass(SrcArcPath.ToString, Me.BaseConfig) = AppBase.RESULT.ARCHIVE_PASSWORD_MISSMATCH Then
									enRet = AppBase.RESULT.ARCHIVE_PASSWORD_MISSMATCH
								Else
									enRet = AppBase.RESULT.ARCHIVE_CRC_ERR
								End If
							Case RarProcess.EXITCODE.USER_BREAK
								'ユーザーキャンセル
								enRet = AppBase.RESULT.USER_CANCEL
						End Select

					Catch ex As Exception
						Throw
					End Try

				End Using

				Return enRet

			End Function


			Public Overrides Function Extract(ByRef DestBuf As System.IO.MemoryStream, _
					  SrcEntryPath As String, SrcArcPath As Logic.FileSystem.Path) As AppBase.RESULT

				' Cleared first so the caller sees Nothing on every early return and every
				' failure.
				DestBuf = Nothing

				If Not SrcArcPath.FileExists Then Return AppBase.RESULT.NO_FILE
				If Not IO.File.Exists(RarOptionConfig.RarPath) Then Return AppBase.RESULT.ARCHIVE_LIB_NOT_FOUND
				If Me.BaseConfig Is Nothing Then Return AppBase.RESULT.NO_OBJECT

				Dim enRet = AppBase.RESULT.OK

				DestBuf = New System.IO.MemoryStream()
				With New System.Diagnostics.Process

					'オプションの設定
					.StartInfo.FileName = RarOptionConfig.RarPath
					' "p" writes the entry's content to standard output. "-inul" suppresses rar's
					' messages so the stream holds only the entry's bytes.
					.StartInfo.Arguments = _
					   String.Format("p -inul -p- -mt{0} ""{1}"" ""{2}""", _
										 Me.BaseConfig.nThread, SrcArcPath, SrcEntryPath)
					.StartInfo.CreateNoWindow = True
					.StartInfo.UseShellExecute = False
					.StartInfo.RedirectStandardOutput = True
					Try
						.Start()
						' Standard output is copied synchronously before WaitForExit so rar is
						' never blocked on a full pipe. After the copy the stream position is at
						' its end, so a caller must seek back to 0 before reading.
						.StandardOutput.BaseStream.CopyTo(DestBuf)
						.WaitForExit()

						' SUCCESS is not listed, so a zero exit code keeps OK, as does any other
						' unlisted code.
						Select Case .ExitCode
							Case RarProcess.EXITCODE.NO_FILES_ERROR, RarProcess.EXITCODE.OPEN_ERROR
								enRet = AppBase.RESULT.NO_FILE
							Case RarProcess.EXITCODE.CRC_ERROR
								'パスワードがあってないと思う
								If GetEntryListImplement.IsNeedPass(SrcArcPath.ToString, Me.BaseConfig) = AppBase.RESULT.ARCHIVE_PASSWORD_MISSMATCH Then
									enRet = AppBase.RESULT.ARCHIVE_PASSWORD_MISSMATCH
								Else
									enRet = AppBase.RESULT.ARCHIVE_CRC_ERR
								End If
							Case RarProcess.EXITCODE.USER_BREAK
								enRet = AppBase.RESULT.USER_CANCEL

						End Select
					Catch ex As Exception
						' Unlike the other rar methods, this one turns exceptions into
						' ARCHIVE_EXTRACT_ERR rather than rethrowing them.
						If enRet = AppBase.RESULT.OK Then enRet = AppBase.RESULT.ARCHIVE_EXTRACT_ERR
					Finally
						' On any non-OK result the buffer is closed and set to Nothing, so the
						' caller gets a stream only when the result is OK.
						If enRet <> AppBase.RESULT.OK AndAlso (Not DestBuf Is Nothing) Then
							DestBuf.Close()
							DestBuf = Nothing
						End If
						' No Using block is present here, so the process is closed and disposed
						' explicitly in Finally.
						Call .Close()
						Call .Dispose()
					End Try
				End With

				Return enRet
			End Function


			Public Overrides Function CompressDir(ByVal DestArcPath As FileSystem.Path, _
												   ByVal SrcDir As FileSystem.Path) As AppBase.RESULT

				If Me.BaseConfig Is Nothing Then Return AppBase.RESULT.NO_OBJECT
				' CompressPathInfo combines the destination, the source folder and the "rar"
				' extension. Exists decides between NO_DIRECTORY and continuing.
				Dim Path = New CompressPathInfo(DestArcPath.ToString, SrcDir.ToString, Me.BaseConfig.Extention)
				If Not Path.Exists Then Return AppBase.RESULT.NO_DIRECTORY
				If Not IO.File.Exists(RarOptionConfig.RarPath) Then Return AppBase.RESULT.ARCHIVE_LIB_NOT_FOUND

				' rar runs from the source folder's parent with the folder name joined to "*". For
				' a source folder photos under a, the working directory is a and the pattern is
				' photos followed by *.
				Dim SearchPattern = FileSystem.JoinPathElements(Path.SrcDir.Name.ToString, "*")
				Dim Cwd = Path.SrcDir.Parent.ToString
				Dim Args As String
				Dim Args_Ignore As String
				Dim Args_Store As String

				'実行オプションを設定していきます
				'  -Ep1: フォルダ構造は保存せずルート相対「+」
				'  -m{0}: 圧縮
				'  -r: サブディレクトリ対象「+」
				'  -rr{0}p: リカバリレコード作成 割合
				Args = "a -ep1 -r -m" & BaseConfig.nLv & " -mt" & BaseConfig.nThread
				' With nRecoveryRecord at 3 this adds " -rr3p". At 0 nothing is added.
				If RarOptionConfig.RECOVERYRECORD_MIN < Me.BaseConfig.nRecoveryRecord Then
					Args &= " -rr" & Me.BaseConfig.nRecoveryRecord & "p"
				End If

				'対象拡張子 -x*.{0}
				Args_Ignore = Me.BaseConfig.IgnoreExtSwitch
				If Not String.IsNullOrWhiteSpace(Args_Ignore) Then Args &= " " & Args_Ignore
				'無圧縮対象拡張子 -ms{0}
				Args_Store = Me.BaseConfig.StoreExtSwitch
				If Not String.IsNullOrWhiteSpace(Args_Store) Then Args &= " " & Args_Store


				'実行開始
				Dim enRet = AppBase.RESULT.OK
				Using r As New System.Diagnostics.Process
					Try
						'オプションの設定
						r.StartInfo.FileName = RarOptionConfig.RarPath
						' The final command is the switches, then the quoted destination archive,
						' then the quoted search pattern, all resolved against Cwd.
						r.StartInfo.Arguments = Args & " " & """" & Path.DestArcPath.ToString & """" & " " & """" & SearchPattern & """"
						r.StartInfo.WorkingDirectory = Cwd
						r.StartInfo.CreateNoWindow = True
						r.StartInfo.UseShellExecute = False
						r.StartInfo.RedirectStandardOutput = True
						AddHandler r.OutputDataReceived, AddressOf Me.DefaultConsoleEcho

						'実行
						r.Start()
						r.BeginOutputReadLine()
						r.WaitForExit()

						'結果チェック
						If r.ExitCode <> RarProcess.EXITCODE.SUCCESS Then
							enRet = AppBase.RESULT.ARCHIVE_COMPRESS_ERR
							' The throw is caught by the handler below, so a failed compression
							' always ends in an exception. A normal return therefore carries only
							' OK.
							Throw New ApplicationException("rar compress err >> option is " & r.StartInfo.Arguments)
						End If

					Catch ex As Exception
						If enRet = AppBase.RESULT.OK Then enRet = AppBase.RESULT.ARCHIVE_COMPRESS_ERR
						If Not Me.AppBase Is Nothing Then Me.AppBase.Echoing.Log.Echo(AppBase.ResultMessage(enRet) & ":" & ex.Message, AppendLogArgs.LogType.Log)
						' The exception is logged when an AppBase exists, then rethrown as a new
						' ApplicationException that keeps only the message text, not the original
						' as an inner exception.
						Throw New ApplicationException(AppBase.ResultMessage(enRet) & ":" & ex.Message)
					End Try

				End Using

				Return enRet

			End Function

			Public Overrides Function GetEntryList(ByRef Dest() As String, SrcArcPath As Logic.FileSystem.Path) As AppBase.RESULT
				' Dest stays Nothing unless Execute reports OK.
				Dest = Nothing

				Dim enRet As AppBase.RESULT
				With New GetEntryListImplement(True)
					' Both GetEntryList overloads run the same
					' GetEntryListImplement(True).Execute. This one returns ExitPathArray, and the
					' next returns the full EntryInfo array in ExitArray.
					enRet = .Execute(SrcArcPath, Me.BaseConfig)
					If enRet = AppBase.RESULT.OK Then
						Dest = .ExitPathArray
					End If
				End With
				Return enRet
			End Function

			Public Overrides Function GetEntryList(ByRef Dest() As Archive.EntryInfo, SrcArcPath As Logic.FileSystem.Path) As AppBase.RESULT
				Dest = Nothing

				Dim enRet As AppBase.RESULT
				With New GetEntryListImplement(True)
					enRet = .Execute(SrcArcPath, Me.BaseConfig)
					If enRet = AppBase.RESULT.OK Then
						Dest = .ExitArray
					End If
				End With
				Return enRet
			End Function

			Private Sub DefaultConsoleEcho(ByVal sendingProcess As Object, ByVal outLine As System.Diagnostics.DataReceivedEventArgs)
				' Called on a thread-pool thread by the asynchronous reader. Empty lines and a
				' missing AppBase are ignored. The non-short-circuiting And still evaluates both
				' tests.
				If Not String.IsNullOrEmpty(outLine.Data) And Not Me.AppBase Is Nothing Then
					Me.AppBase.Echoing.Log.Echo(outLine.Data, AppendLogArgs.LogType.ConsoleOut)
				End If
			End Sub

			Private Sub ExtractProgressEcho(ByVal sendingProcess As Object, ByVal outLine As System.Diagnostics.DataReceivedEventArgs)
				Dim pat As String
				If Not String.IsNullOrEmpty(outLine.Data) Then
					'パーセント情報の転送
					pat = ".+\s+([0-9]+)%"
					For Each Mat As System.Text.RegularExpressions.Match In _
					   System.Text.RegularExpressions.Regex.Matches( _
						  outLine.Data, pat, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
						' Values outside 0..100 are skipped. Digit strings too large for Integer
						' make CInt throw, and that exception is swallowed.
						Try
							Dim i As Integer = CInt(Mat.Groups(1).ToString)
							If (0 <= i) And (i <= 100) And Not Me.AppBase Is Nothing Then
								Me.AppBase.Echoing.Progress.Echo(i, 100)
							End If
						Catch ex As Exception
						End Try
					Next
					' Every non-empty line is still logged as console output, whether or not it
					' held a percentage.
					If Not Me.AppBase Is Nothing Then Me.AppBase.Echoing.Log.Echo(outLine.Data, AppendLogArgs.LogType.ConsoleOut)
				End If
			End Sub

			Partial Private Class GetEntryListImplement
				Private isExecute As Boolean
				Private isPassSign As Boolean
				Private isReadStart As Boolean
				Private isReadEnd As Boolean
				Private isPathLine As Boolean
				Private ret As List(Of Archive.EntryInfo)
			End Class

		End Class

#End Region

	End Class

End Class
