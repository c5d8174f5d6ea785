' Reads, checks, extracts and builds ZIP archives with the Ionic (DotNetZip) library, and keeps
' the per-format option objects that pick which archive process handles a file. Each ZIP operation
' turns CRC, broken compressed data and password failures into RESULT codes, and lets other
' exceptions through to the caller. The operations report entry names and progress through the
' optional AppBase. They also poll the stop signal held by the ArchiveProcess base, so a caller
' can cancel between entries. The options collection keeps one config object per ENUM_ARCHIVETYPE,
' creates them by reflection, and can look them up by archive type or by file extension.
Option Explicit On
Option Strict On
Option Infer Off

Imports LANVIREL.PELDERIA.Db.Extensions
Imports LANVIREL.PELDERIA.Db
Imports System.Text
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Text.RegularExpressions.Regex
Imports Logic.Threading
Imports Logic.Windows.Forms
Imports Logic.FileSystem
Imports LANVIREL.PELDERIA.Properties
Imports LANVIREL.PELDERIA.Ftp
Imports LANVIREL.PELDERIA.Tasks
Imports Ionic.Zlib
Partial Public Class AppBase
#Region "Archive"
    Partial Public Class Archive

        ''' <summary>
        ''' The named levels reuse the numbers 0 to 9, so each one matches an Ionic level of the
        ''' same value: None matches Level0, BestSpeed matches Level1, Normal matches Level6 and
        ''' BestCompress matches Level9.
        ''' </summary>
        Public Enum ZipCompressionLv
            None = 0
            Normal = 6
            BestSpeed = 1
            BestCompress = 9
            Level0 = CompressionLevel.Level0
            Level1 = CompressionLevel.Level1
            Level2 = CompressionLevel.Level2
            Level3 = CompressionLevel.Level3
            Level4 = CompressionLevel.Level4
            Level5 = CompressionLevel.Level5
            Level6 = CompressionLevel.Level6
            Level7 = CompressionLevel.Level7
            Level8 = CompressionLevel.Level8
            Level9 = CompressionLevel.Level9
        End Enum

        ''' <summary>
        ''' A plain sequence from 0 (None) to 5 (BestCompress), with no tie to any Ionic level.
        ''' </summary>
        Public Enum RarCompressionLv
            None
            BestSpeed
            Speed
            Normal
            Compress
            BestCompress
        End Enum

        Partial Public Class ZipProcess : Inherits ArchiveProcess.Impl(Of Archive.ZipOptionConfig)
            ''' <summary>
            ''' Checks an archive by decompressing every entry into a memory stream that is then
            ''' thrown away. Decompression checks each entry against its stored CRC, so a bad entry
            ''' raises an exception, which is mapped to a result code. An archive with no entries
            ''' returns OK without sending any progress.
            ''' </summary>
            Public Overrides Function CrcCheck(ByVal Path As Logic.FileSystem.Path) As RESULT
                If (Not Path.FileExists) Then Return AppBase.RESULT.NO_FILE
                If MyBase.BaseConfig Is Nothing Then Return AppBase.RESULT.NO_OBJECT

                Dim result As RESULT = RESULT.OK
                Dim zipFile As Ionic.Zip.ZipFile = Nothing
                Dim stream As New MemoryStream
                Try
                    Dim ro As New Ionic.Zip.ReadOptions
                    ' Code page 0 is used so that entry names decode the same way as in the other
                    ' readers in this class.
                    ro.Encoding = Text.Encoding.GetEncoding(0)
                    zipFile = Ionic.Zip.ZipFile.Read(Path.ToString, ro)
                    If 0 < zipFile.Count Then
                        zipFile.ExtractExistingFile = Ionic.Zip.ExtractExistingFileAction.OverwriteSilently

                        For i As Integer = 0 To zipFile.Count - 1
                            stream = New MemoryStream
                            If Me.AppBase IsNot Nothing Then Me.AppBase.Echoing.Log.Echo(zipFile(i).FileName, AppBase.AppendLogArgs.LogType.ConsoleOut)
                            ' Only the CRC check matters here; the extracted bytes are discarded
                            ' when the stream is closed.
                            zipFile(i).Extract(stream)
                            stream.Close()
                            stream = Nothing

                            ' Progress counts finished entries, so the third entry of ten sends
                            ' Echo(3, 10).
                            If Me.AppBase IsNot Nothing Then Me.AppBase.Echoing.Progress.Echo(i + 1, zipFile.Count)

                            ' The stop signal is polled only after an entry is fully decompressed,
                            ' so cancelling never interrupts an entry part way.
                            If Me.IsStopRequested Then
                                result = RESULT.USER_CANCEL
                                Exit For
                            End If
                        Next

                    End If
                Catch bcrc_ex As Ionic.Zip.BadCrcException
                    result = RESULT.ARCHIVE_CRC_ERR
                Catch zl_ex As Ionic.Zlib.ZlibException
                    ' Corrupt deflate data inside an entry is reported with the same code as a CRC
                    ' mismatch.
                    result = RESULT.ARCHIVE_CRC_ERR
                Catch bp_ex As Ionic.Zip.BadPasswordException
                    result = RESULT.ARCHIVE_PASSWORD_MISSMATCH
                Catch ex As Exception
                    ' Only CRC, broken compressed data and password failures become result codes.
                    ' Every other exception reaches the caller.
                    Throw
                Finally
                    ' After a normal loop the stream is already Nothing; this closes the entry
                    ' stream an exception left open.
                    If stream IsNot Nothing Then stream.Close()
                    If zipFile IsNot Nothing Then zipFile.Dispose()
                End Try

                Return result
            End Function

            ''' <summary>
            ''' Extracts every entry under DestDir and silently replaces files that already exist
            ''' there. Progress is reported through ExtractProgressEcho. This method does not poll
            ''' the stop signal.
            ''' </summary>
            Public Overrides Function Extract(ByVal DestDir As Logic.FileSystem.Path, ByVal SrcArcPath As Logic.FileSystem.Path) As RESULT
                If Not SrcArcPath.FileExists Then Return AppBase.RESULT.NO_FILE

                If MyBase.BaseConfig Is Nothing Then Return AppBase.RESULT.NO_OBJECT


                Dim result As RESULT = RESULT.OK
                Dim zipFile As Ionic.Zip.ZipFile = Nothing
                Try
                    ' This constructor opens an existing archive, using code page 0 for entry
                    ' names.
                    zipFile = New Ionic.Zip.ZipFile(SrcArcPath.ToString, Encoding.GetEncoding(0))
                    AddHandler zipFile.ExtractProgress, AddressOf ExtractProgressEcho
                    zipFile.ExtractAll(DestDir.ToString, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
                Catch ex As Ionic.Zip.BadCrcException
                    result = RESULT.ARCHIVE_CRC_ERR
                Catch ex As Ionic.Zlib.ZlibException
                    result = RESULT.ARCHIVE_CRC_ERR
                Catch ex As Ionic.Zip.BadPasswordException
                    result = RESULT.ARCHIVE_PASSWORD_MISSMATCH
                Catch ex As System.Exception
                    Throw
                Finally
                    If zipFile IsNot Nothing Then zipFile.Dispose()
                End Try

                Return result
            End Function

            ''' <summary>
            ''' Extracts a single entry, found by its path inside the archive, into a new
            ''' MemoryStream. If no entry has that name, the result is still OK but DestBuf stays
            ''' Nothing, so callers must test the buffer as well as the result code.
            ''' </summary>
            Public Overrides Function Extract(ByRef DestBuf As MemoryStream, ByVal SrcEntryPath As String, ByVal SrcArcPath As Logic.FileSystem.Path) As RESULT
                ' Clearing DestBuf first means the caller never gets a stale buffer back, even on
                ' an early return.
                DestBuf = Nothing
                If Not SrcArcPath.FileExists Then Return AppBase.RESULT.NO_FILE
                If MyBase.BaseConfig Is Nothing Then Return AppBase.RESULT.NO_OBJECT

                Dim result As RESULT = RESULT.OK
                Dim zipFile As Ionic.Zip.ZipFile = Nothing
                Try

                    Dim o As New Ionic.Zip.ReadOptions
                    o.Encoding = Encoding.GetEncoding(0)
                    zipFile = Ionic.Zip.ZipFile.Read(SrcArcPath.ToString, o)

                    Dim e As Ionic.Zip.ZipEntry = zipFile(SrcEntryPath)
                    If (e IsNot Nothing) Then
                        DestBuf = New MemoryStream
                        ' After extraction the stream position is left just past the last written
                        ' byte, so a reader must seek back to 0 first.
                        e.Extract(DestBuf)
                    End If

                Catch bcrc_ex As Ionic.Zip.BadCrcException
                    result = RESULT.ARCHIVE_CRC_ERR
                Catch zl_ex As Ionic.Zlib.ZlibException
                    result = RESULT.ARCHIVE_CRC_ERR
                Catch bp_ex As Ionic.Zip.BadPasswordException
                    result = RESULT.ARCHIVE_PASSWORD_MISSMATCH
                Catch ex As Exception
                    Throw
                Finally
                    If zipFile IsNot Nothing Then zipFile.Dispose()
                    ' A CRC, broken compressed data or password failure closes and drops the
                    ' partially written buffer.
                    If result <> RESULT.OK AndAlso DestBuf IsNot Nothing Then
                        DestBuf.Close()
                        DestBuf = Nothing
                    End If

                End Try

                Return result

            End Function

            ''' <summary>
            ''' Builds a new archive from SrcDir using two file selections from the config. Files
            ''' matching SelectionCompress are compressed at the configured level, and files
            ''' matching SelectionStore are added without compression. The whole operation reports
            ''' failure as a single ARCHIVE_COMPRESS_ERR code.
            ''' </summary>
            Public Overrides Function CompressDir(ByVal DestArcPath As Logic.FileSystem.Path, ByVal SrcDir As Logic.FileSystem.Path) As RESULT
                If MyBase.BaseConfig Is Nothing Then Return AppBase.RESULT.NO_OBJECT
                Dim pathinfo As New CompressPathInfo(DestArcPath.ToString, SrcDir.ToString, MyBase.BaseConfig.Extention)
                ' The destination, source directory and configured extension go into
                ' CompressPathInfo; if it reports that something does not exist, nothing is
                ' written.
                If (Not pathinfo.Exists) Then Return AppBase.RESULT.NO_DIRECTORY

                Dim result As RESULT = RESULT.OK
                Dim strStroge As String = MyBase.BaseConfig.SelectionStore

                Try
                    Using zip As New Ionic.Zip.ZipFile(Encoding.GetEncoding(0))
                        ' Ionic copies the archive-wide level onto each entry as it is added, so
                        ' the level set here applies only to the next selection.
                        zip.CompressionLevel = CType(MyBase.BaseConfig.nLv, CompressionLevel)
                        ' Paths are stored relative to SrcDir, with subdirectories searched
                        ' recursively.
                        zip.AddSelectedFiles(MyBase.BaseConfig.SelectionCompress, SrcDir.ToString, "", True)
                        If (Not String.IsNullOrWhiteSpace(strStroge)) Then
                            ' Lowering the level here affects only the files added in the next
                            ' call; the files already added keep the earlier level.
                            zip.CompressionLevel = CompressionLevel.None
                            zip.AddSelectedFiles(strStroge, SrcDir.ToString, "", True)
                        End If

                        ' The counter must exist before Save, because the save handler reads it.
                        ' Its maximum is the total number of entries from both selections.
                        Me.CompressDirProgressCount = New CompressDirProgressCounter(zip.Count)
                        AddHandler zip.SaveProgress, AddressOf CompressDirProgressEcho
                        zip.Save(DestArcPath.ToString)
                    End Using

                Catch ex As Exception
                    ' Any failure, including I/O errors, is logged and turned into
                    ' ARCHIVE_COMPRESS_ERR instead of being rethrown.
                    If Me.AppBase IsNot Nothing Then Me.AppBase.Echoing.Log.Echo(ex.Message, AppBase.AppendLogArgs.LogType.Log)
                    result = RESULT.ARCHIVE_COMPRESS_ERR
                Finally

                End Try

                ' A stop request replaces whatever result came before, including a compression
                ' error.
                If Me.IsStopRequested Then result = RESULT.USER_CANCEL
                Return result
            End Function

            ''' <summary>
            ''' Lists the entry names in archive order. An archive with no entries returns OK and
            ''' leaves Dest as Nothing, not as an empty array.
            ''' </summary>
            Public Overrides Function GetEntryList(ByRef Dest() As String, ByVal SrcArcPath As Logic.FileSystem.Path) As RESULT
                Dest = Nothing
                If Not SrcArcPath.FileExists Then Return AppBase.RESULT.NO_FILE
                If MyBase.BaseConfig Is Nothing Then Return AppBase.RESULT.NO_OBJECT

                Dim result As RESULT = RESULT.OK
                Dim zipFile As Ionic.Zip.ZipFile = Nothing
                Try

                    Dim o As New Ionic.Zip.ReadOptions
                    o.Encoding = Encoding.GetEncoding(0)
                    zipFile = Ionic.Zip.ZipFile.Read(SrcArcPath.ToString, o)

                    If 0 < zipFile.Count Then
                        ReDim Dest(zipFile.Count - 1)
                        For i As Integer = 0 To zipFile.Count - 1
                            Dest(i) = zipFile(i).FileName
                        Next
                    End If

                Catch bcrc_ex As Ionic.Zip.BadCrcException
                    result = RESULT.ARCHIVE_CRC_ERR
                Catch bp_ex As Ionic.Zip.BadPasswordException
                    result = RESULT.ARCHIVE_PASSWORD_MISSMATCH
                Catch ex As Exception
                    ' Only CRC and password failures are mapped here; every other exception,
                    ' ZlibException included, is rethrown.
                    Throw
                Finally
                    ' On a mapped failure the caller gets Nothing instead of a partly filled
                    ' array.
                    If result <> RESULT.OK AndAlso Dest IsNot Nothing Then Dest = Nothing

                    If zipFile IsNot Nothing Then zipFile.Dispose()
                End Try

                Return result
            End Function

            ''' <summary>
            ''' Lists one EntryInfo per entry, in archive order. Directory entries carry only their
            ''' path; the size, ratio, CRC and time fields keep their defaults. An empty archive
            ''' leaves Dest as Nothing.
            ''' </summary>
            Public Overrides Function GetEntryList(ByRef Dest() As Archive.EntryInfo, ByVal SrcArcPath As Logic.FileSystem.Path) As RESULT
                Dest = Nothing
                If Not SrcArcPath.FileExists Then Return AppBase.RESULT.NO_FILE
                If MyBase.BaseConfig Is Nothing Then Return AppBase.RESULT.NO_OBJECT

                Dim result As RESULT = RESULT.OK
                Dim zipFile As Ionic.Zip.ZipFile = Nothing
                Dim entry As Archive.EntryInfo
                Try

                    Dim o As New Ionic.Zip.ReadOptions
                    o.Encoding = Encoding.GetEncoding(0)
                    zipFile = Ionic.Zip.ZipFile.Read(SrcArcPath.ToString, o)

                    If 0 < zipFile.Count Then
                        ReDim Dest(zipFile.Count - 1)
                        For i As Integer = 0 To zipFile.Count - 1
                            entry = New Archive.EntryInfo

                            entry.EntryPath = zipFile(i).FileName
                            If Not zipFile(i).IsDirectory Then

                                entry.CompressedSize = CLng(zipFile(i).CompressedSize)
                                entry.ExtractSize = CLng(zipFile(i).UncompressedSize)

                                ' ファイルのとき
                                If 0 < entry.ExtractSize Then
                                    ' The ratio is compressed size divided by original size, so
                                    ' 300 bytes stored for a 1000-byte file gives 0.3. Checking
                                    ' for a zero size first avoids dividing by zero for empty
                                    ' files.
                                    entry.CompressionRatio = CDbl(zipFile(i).CompressedSize / zipFile(i).UncompressedSize)
                                End If

                                ' The signed CRC is turned into its hex text and parsed back as
                                ' unsigned, which keeps the same 32 bits. For example, -1 becomes
                                ' "FFFFFFFF" and then 4294967295.
                                Dim crc As Int32 = zipFile(i).Crc
                                Dim crc32u As UInt32
                                If UInt32.TryParse(crc.ToString("X"), Globalization.NumberStyles.HexNumber, Nothing, crc32u) Then entry.Crc32 = crc32u
                                entry.ModifiedTime = zipFile(i).LastModified
                            End If

                            Dest(i) = entry
                        Next
                    End If

                Catch bcrc_ex As Ionic.Zip.BadCrcException
                    result = RESULT.ARCHIVE_CRC_ERR
                Catch bp_ex As Ionic.Zip.BadPasswordException
                    result = RESULT.ARCHIVE_PASSWORD_MISSMATCH
                Catch ex As Exception
                    Throw
                Finally
                    If result <> RESULT.OK AndAlso Dest IsNot Nothing Then Dest = Nothing
                    If zipFile IsNot Nothing Then zipFile.Dispose()
                End Try

                Return result

            End Function


            ''' <summary>
            ''' Sends each non-empty line of a process's output to the log as console output, but
            ''' only when an AppBase is attached.
            ''' </summary>
            Private Sub DefaultConsoleEcho(ByVal sendingProcess As Object, ByVal outLine As System.Diagnostics.DataReceivedEventArgs)
                If (Not String.IsNullOrEmpty(outLine.Data) And (Not Me.AppBase Is Nothing)) Then
                    Me.AppBase.Echoing.Log.Echo(outLine.Data, AppBase.AppendLogArgs.LogType.ConsoleOut)
                End If
            End Sub

            ''' <summary>
            ''' Turns Ionic extraction events into log and progress calls. Before an entry it logs
            ''' the entry's name; after an entry it reports how many entries are done out of the
            ''' total. All other event types are ignored.
            ''' </summary>
            Private Sub ExtractProgressEcho(ByVal sender As Object, ByVal e As Ionic.Zip.ExtractProgressEventArgs)
                If Not Me.AppBase Is Nothing Then
                    With e

                        Select Case .EventType
                            Case Ionic.Zip.ZipProgressEventType.Extracting_BeforeExtractEntry
                                Me.AppBase.Echoing.Log.Echo(.CurrentEntry.FileName, AppBase.AppendLogArgs.LogType.ConsoleOut)

                            Case Ionic.Zip.ZipProgressEventType.Extracting_AfterExtractEntry
                                Me.AppBase.Echoing.Progress.Echo(.EntriesExtracted, .EntriesTotal)

                        End Select

                    End With
                End If
            End Sub

            ''' <summary>
            ''' Shared between CompressDir, which creates the counter, and CompressDirProgressEcho,
            ''' which advances and reads it during Save.
            ''' </summary>
            Private CompressDirProgressCount As CompressDirProgressCounter
            ''' <summary>
            ''' Counts entries written during a save against a maximum that is fixed when the
            ''' counter is built.
            ''' </summary>
            Private Class CompressDirProgressCounter
                Public ReadOnly Max As Integer
                Dim _Val As Integer

                Public Sub New(ByVal nMax As Integer)
                    Me.Max = nMax
                    Me._Val = 0
                End Sub

                Public ReadOnly Property Val() As Integer
                    Get
                        Return Me._Val
                    End Get
                End Property

                ''' <summary>
                ''' The increment runs under a lock on this counter, so calls from more than one
                ''' thread do not lose counts.
                ''' </summary>
                Public Function Increment() As Integer
                    SyncLock Me
                        Me._Val += 1
                        Return Me._Val
                    End SyncLock
                End Function
            End Class

            ''' <summary>
            ''' Runs after each entry is written during a save. It either cancels the save or
            ''' advances the counter, then logs the entry's name and a percentage. Events for
            ''' entries with empty names are skipped.
            ''' </summary>
            Private Sub CompressDirProgressEcho(ByVal sender As Object, ByVal e As Ionic.Zip.SaveProgressEventArgs)
                With e
                    Select Case .EventType
                        Case Ionic.Zip.ZipProgressEventType.Saving_AfterWriteEntry
                            If (Not String.IsNullOrEmpty(.CurrentEntry.FileName)) Then
                                ' A cancelled entry is neither counted nor logged.
                                If Me.IsStopRequested Then
                                    .Cancel = True
                                Else
                                    CompressDirProgressCount.Increment()
                                End If

                                If Not e.Cancel AndAlso Me.AppBase IsNot Nothing Then
                                    Me.AppBase.Echoing.Log.Echo(.CurrentEntry.FileName, AppBase.AppendLogArgs.LogType.ConsoleOut)
                                    ' The percentage is truncated, so 3 of 8 entries gives 37.5,
                                    ' which becomes 37, reported as 37 of 100.
                                    Me.AppBase.Echoing.Progress.Echo(CInt(Fix(CompressDirProgressCount.Val / CompressDirProgressCount.Max * 100)), 100)
                                End If
                            End If

                    End Select
                End With
            End Sub
        End Class

    End Class
#End Region

#Region "Option Config Classes"
    ''' <summary>
    ''' Holds one option config per archive type and a selected type. Configs can be looked up by
    ''' type, by extension object or by extension string.
    ''' </summary>
    <Serializable()> _
    Public Class ArchiveOptionConfigCollection
        ''' <summary>
        ''' Creates a default config for every ENUM_ARCHIVETYPE member. Every member therefore needs
        ''' an entry in ArchiveOptionType.FromType, or construction fails.
        ''' </summary>
        Public Sub New()
            For Each t As ENUM_ARCHIVETYPE In [Enum].GetValues(GetType(ENUM_ARCHIVETYPE))
                Me._Ext.Add(t, ArchiveOptionConfig(t))
            Next
        End Sub
        ''' <summary>
        ''' Makes a deep copy. A Nothing source leaves the defaults in place, and a Nothing entry in
        ''' the source keeps this copy's default config for that type.
        ''' </summary>
        Public Sub New(ByVal src As ArchiveOptionConfigCollection)
            Me.New()
            If src Is Nothing Then Exit Sub
            Me.SelectedType = src.SelectedType
            For Each key As ENUM_ARCHIVETYPE In src._Ext.Keys
                If src._Ext(key) IsNot Nothing Then Me._Ext(key) = DirectCast(src._Ext(key).Clone, ArchiveOptionConfig)
            Next
        End Sub
        Default Public Overloads ReadOnly Property Item(ByVal e As ENUM_ARCHIVETYPE) As AppBase.ArchiveOptionConfig
            Get
                If Me._Ext.ContainsKey(e) Then Return Me._Ext(e)
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Compares the extension with each stored config's Extention in turn and returns the first
        ''' match. A Nothing or blank extension returns Nothing.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal path_ext As Logic.FileSystem.Extention) As AppBase.ArchiveOptionConfig
            Get
                If (path_ext IsNot Nothing) AndAlso (Not path_ext.IsNullOrWhiteSpace) Then
                    For Each cfg As ArchiveOptionConfig In Me._Ext.Values
                        If path_ext.Equals(cfg.Extention) Then Return cfg
                    Next
                End If
                Return Nothing
            End Get
        End Property

        Default Public Overloads ReadOnly Property Item(ByVal path_ext As String) As AppBase.ArchiveOptionConfig
            Get
                ' When GetPathExtention gives a blank result, the whole input is used as the
                ' extension. The instance lookup by extension then follows.
                Dim m As String = GetPathExtention(path_ext)
                If (String.IsNullOrWhiteSpace(m)) Then m = path_ext
                Return Me(New Extention(m))
            End Get
        End Property

        ''' <summary>
        ''' Uses the list indexer, which throws if the selected type has no entry. The constructor
        ''' adds every type, so this only fails if an entry was removed.
        ''' </summary>
        Public ReadOnly Property SelectedExt() As AppBase.ArchiveOptionConfig
            Get
                Return Me._Ext(Me.SelectedType)
            End Get
        End Property

        ''' <summary>
        ''' New collections start with ZIP selected.
        ''' </summary>
        Public Property SelectedType() As AppBase.ENUM_ARCHIVETYPE = ENUM_ARCHIVETYPE.ZIP
        Private _Ext As New SortedList(Of ENUM_ARCHIVETYPE, ArchiveOptionConfig)

        ''' <summary>
        ''' Creates a fresh default config by calling the parameterless constructor of the class
        ''' that FromType maps to this type.
        ''' </summary>
        Public Shared Function ArchiveOptionConfig(ByVal t As ENUM_ARCHIVETYPE) As AppBase.ArchiveOptionConfig
            Return DirectCast(ArchiveOptionType.FromType(t).InvokeMember(Nothing, Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing), AppBase.ArchiveOptionConfig)
        End Function

        Public Shared Function ArchiveOptionConfig(ByVal path_ext As Logic.FileSystem.Extention) As AppBase.ArchiveOptionConfig
            ' Returns Nothing for a Nothing extension or one with no registered archive type.
            If path_ext Is Nothing OrElse (Not ArchiveOptionType.FromExtention.ContainsKey(path_ext)) Then Return Nothing
            Return ArchiveOptionConfig(ArchiveOptionType.FromExtention.Item(path_ext))
        End Function

        Public Shared Function ArchiveOptionConfig(ByVal path_ext As String) As AppBase.ArchiveOptionConfig
            Dim m As String = GetPathExtention(path_ext)
            If (String.IsNullOrWhiteSpace(m)) Then m = path_ext
            Return ArchiveOptionConfig(New Extention(m))
        End Function

        Public Shared Function Contains(ByVal path_ext As Logic.FileSystem.Extention) As Boolean
            Return ArchiveOptionType.FromExtention.ContainsKey(path_ext)
        End Function

        Public Shared Function Contains(ByVal path_ext As String) As Boolean
            Dim m As String = GetPathExtention(path_ext)
            If (String.IsNullOrWhiteSpace(m)) Then m = path_ext
            Return ArchiveOptionType.FromExtention.ContainsKey(New Extention(m))
        End Function

        ''' <summary>
        ''' Returns a new array of the registered extensions, in the dictionary's sorted key order.
        ''' </summary>
        Public Shared Function ExtentionNames() As Extention()
            Dim m() As Extention
            ReDim m(ArchiveOptionType.FromExtention.Keys.Count - 1)
            ArchiveOptionType.FromExtention.Keys.CopyTo(m, 0)
            Return m
        End Function

        ''' <summary>
        ''' FromType is used to create configs by archive type, and FromExtention maps an extension
        ''' to its archive type. A format can be found by extension only when it appears in both
        ''' tables.
        ''' </summary>
        Private Class ArchiveOptionType
            Public Shared ReadOnly FromType As New SortedDictionary(Of ENUM_ARCHIVETYPE, Type) From {{ENUM_ARCHIVETYPE.ZIP, GetType(Archive.ZipOptionConfig)}, _
                                                                                                     {ENUM_ARCHIVETYPE.RAR, GetType(Archive.RarOptionConfig)}}
            Public Shared ReadOnly FromExtention As New SortedDictionary(Of Extention, ENUM_ARCHIVETYPE) From {{CType(Archive.ZipOptionConfig.EXT, Extention), ENUM_ARCHIVETYPE.ZIP}, _
                                                                                                                 {CType(Archive.RarOptionConfig.EXT, Extention), ENUM_ARCHIVETYPE.RAR}}
        End Class


        ''' <summary>
        ''' The setter accepts Nothing; NothingComplementDefault can later replace that with a
        ''' default config.
        ''' </summary>
        Public Property Rar() As Archive.RarOptionConfig
            Get
                Return DirectCast(Me._Ext.Item(ENUM_ARCHIVETYPE.RAR), Archive.RarOptionConfig)
            End Get
            Set(ByVal value As Archive.RarOptionConfig)
                Me._Ext(ENUM_ARCHIVETYPE.RAR) = value
            End Set
        End Property

        Public Property Zip() As Archive.ZipOptionConfig
            Get
                Return DirectCast(Me._Ext.Item(ENUM_ARCHIVETYPE.ZIP), Archive.ZipOptionConfig)
            End Get
            Set(ByVal value As Archive.ZipOptionConfig)
                Me._Ext(ENUM_ARCHIVETYPE.ZIP) = value
            End Set
        End Property

        ''' <summary>
        ''' Replaces every Nothing entry with a fresh default config. The assert checks that the
        ''' constructor's invariant still holds: every enum member has a key.
        ''' </summary>
        Public Sub NothingComplementDefault()
            For Each t As ENUM_ARCHIVETYPE In [Enum].GetValues(GetType(ENUM_ARCHIVETYPE))
                Debug.Assert(Me._Ext.ContainsKey(t))
                If Me._Ext(t) Is Nothing Then Me._Ext(t) = ArchiveOptionConfig(t)
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Base class for one archive format's settings. It supplies the format's extension and
    ''' descriptive text, a clone for copying, and a factory for the matching archive process.
    ''' </summary>
    <Serializable()> _
    Public MustInherit Class ArchiveOptionConfig
        Implements ICloneable
        Public MustOverride Function Extention() As Extention
        Public MustOverride Function TextInformation() As String
        Protected Sub New()
        End Sub
        Public MustOverride Function Clone() As System.Object Implements System.ICloneable.Clone
        ''' <summary>
        ''' Both arguments are optional; without a stop signal the resulting process never reports a
        ''' stop request.
        ''' </summary>
        Public MustOverride Function CreateProcess(Optional ByVal AppBase As AppBase = Nothing, Optional ByVal IsStopReq As SignalHandler = Nothing) As ArchiveProcess
        ''' <summary>
        ''' Prefixes each item in place, so the caller's array changes too. For example, {"txt",
        ''' "log"} with sign "*." and separator ";" returns "*.txt;*.log" and leaves the array as
        ''' {"*.txt", "*.log"}. A Nothing or empty array returns Nothing.
        ''' </summary>
        Protected Shared Function ExtJoin(ByRef strExtentions() As String, ByRef strSign As String, ByRef strSep As String) As String
            If (strExtentions IsNot Nothing) AndAlso (0 < strExtentions.Length) Then
                For n As Integer = 0 To strExtentions.Length - 1
                    strExtentions(n) = strSign + strExtentions(n)
                Next
                Return String.Join(strSep, strExtentions)
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' A format that does not override this reports INVALID_FILE_EXT.
        ''' </summary>
        Public Overridable Function CrcCheck(ByVal [Path] As String) As RESULT
            Return RESULT.INVALID_FILE_EXT
        End Function


    End Class
#End Region

#Region "Ectract"
    Partial Public Class ArchiveProcess : Implements IAppBase
#Region "AppBase"
        ''' <summary>
        ''' Optional host used for logging and progress. Operations skip all reporting while it is
        ''' Nothing.
        ''' </summary>
        Private _AppBase As AppBase
        Public Property AppBase() As AppBase Implements IAppBase.AppBase
            Get
                Return Me._AppBase
            End Get
            Set(ByVal value As AppBase)
                Me._AppBase = value
            End Set
        End Property
#End Region

#Region "StopRequested"
        ''' <summary>
        ''' Set by subclasses; while it is Nothing, IsStopRequested always returns False.
        ''' </summary>
        Protected IsStopRequestedDelegate As SignalHandler = Nothing
        ''' <summary>
        ''' Asks the stored delegate whether to stop. Derived operations call this between entries,
        ''' so a request takes effect at the next entry boundary.
        ''' </summary>
        Public Function IsStopRequested() As Boolean
            If Me.IsStopRequestedDelegate Is Nothing Then Return False
            Return Me.IsStopRequestedDelegate.Invoke
        End Function
#End Region


        ''' <summary>
        ''' Every base operation returns INVALID_FILE_EXT, so a subclass that does not override an
        ''' operation reports that code for it.
        ''' </summary>
        Public Overridable Function CrcCheck(ByVal [Path] As Logic.FileSystem.Path) As AppBase.RESULT
            Return RESULT.INVALID_FILE_EXT
        End Function

        Public Overridable Function Extract(ByVal DestDir As Logic.FileSystem.Path, ByVal SrcArcPath As Logic.FileSystem.Path) As AppBase.RESULT
            Return RESULT.INVALID_FILE_EXT
        End Function

        Public Overridable Function Extract(ByRef DestBuf As System.IO.MemoryStream, ByVal SrcEntryPath As String, ByVal SrcArcPath As Logic.FileSystem.Path) As AppBase.RESULT
            Return RESULT.INVALID_FILE_EXT
        End Function


        Public Overridable Function CompressDir(ByVal DestArcPath As Logic.FileSystem.Path, ByVal SrcDir As Logic.FileSystem.Path) As AppBase.RESULT
            Return RESULT.INVALID_FILE_EXT
        End Function

        Public Overridable Function GetEntryList(ByRef Dest() As String, ByVal SrcArcPath As Logic.FileSystem.Path) As AppBase.RESULT
            Return RESULT.INVALID_FILE_EXT
        End Function
        Public Overridable Function GetEntryList(ByRef Dest() As Archive.EntryInfo, ByVal SrcArcPath As Logic.FileSystem.Path) As AppBase.RESULT
            Return RESULT.INVALID_FILE_EXT
        End Function
    End Class
#End Region

End Class
