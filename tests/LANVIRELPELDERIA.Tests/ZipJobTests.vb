Imports System.Collections.Concurrent
Imports System.Drawing
Imports System.Reflection
Imports Ionic.Zip
Imports Xunit
Imports LANVIREL.PELDERIA.AppBase
Imports Mode = LANVIREL.PELDERIA.AppBase.ArchiveTaskOptionConfig.CreateOptionConfig.OverwriteMode

''' <summary>The archive jobs on zip archives, run through AppBase.MainTask as the panels queue them.</summary>
Public Class ZipJobTests
	Implements IDisposable

	''' <summary>
	''' xUnit makes a new instance for each test, so each test gets its own random folder, which
	''' Dispose deletes.
	''' </summary>
	Private ReadOnly Dir As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
	Private ReadOnly App As AppBase
	''' <summary>
	''' Filled by echo handlers and read by the test; concurrent collections allow the handlers to
	''' run on another thread.
	''' </summary>
	Private ReadOnly Logs As New ConcurrentQueue(Of String)
	Private ReadOnly Scans As New ConcurrentDictionary(Of String, ArchiveItemScanArgs)
	''' <summary>
	''' 60 repeats of a 10-byte phrase give 600 highly repetitive bytes. Compressed, they become
	''' smaller than 600, which the mirror test relies on.
	''' </summary>
	Private Shared ReadOnly Words As Byte() = Global.System.Text.Encoding.ASCII.GetBytes(String.Concat(Enumerable.Repeat("page text ", 60)))

	Public Sub New()
		App = New AppBase(P("config.xml"))
		App.Config.Locations.WorkFolder.Path = IO.Directory.CreateDirectory(P("work")).FullName
		App.Echoing.Log.Add(Sub(e) Logs.Enqueue(e.Log))
		' Keyed by path text; a later scan of the same path replaces the earlier result.
		App.Echoing.ArchiveItemScan.Add(Sub(e) Scans(e.Path.ToString) = e)
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		App.Config.Locations.WorkFolder.Close()
		IO.Directory.Delete(Dir, True)
	End Sub

	Private Function P(ParamArray parts As String()) As String
		Return IO.Path.Combine({Dir}.Concat(parts).ToArray())
	End Function

	Private Shared Function E(name As String, data As Byte()) As Tuple(Of String, Byte())
		Return Tuple.Create(name, data)
	End Function

	''' <summary>A zip of stored (uncompressed) entries.</summary>
	Private Function MakeZip(name As String, ParamArray entries As Tuple(Of String, Byte())()) As String
		' The name is split on "/" so nested names become folders under Dir, and the parent folder
		' is created first.
		Dim path = P(name.Split("/"c))
		IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
		' Level None stores entries uncompressed. Their bytes then appear verbatim in the file,
		' and compressed size equals data size.
		Using z As New ZipFile With {.CompressionLevel = Ionic.Zlib.CompressionLevel.None}
			For Each en In entries
				z.AddEntry(en.Item1, en.Item2)
			Next
			z.Save(path)
		End Using
		Return path
	End Function

	Private Shared Function Img(name As String, w As Integer, h As Integer) As Tuple(Of String, Byte())
		Using b As New Bitmap(w, h), s As New IO.MemoryStream
			b.Save(s, Imaging.ImageFormat.Png)
			Return E(name, s.ToArray())
		End Using
	End Function

	''' <summary>Waits for the queue; a message box the task opens is closed as the user would.</summary>
	Private Sub WaitWork()
		Dim sw = Diagnostics.Stopwatch.StartNew()
		' Polls for up to 30 s. Any open form, such as a message box the task raised, is closed on
		' each pass so the task can go on.
		Do Until App.MainTask.IsWorkOut OrElse sw.ElapsedMilliseconds > 30000
			For Each f In Application.OpenForms.Cast(Of Form).ToArray()
				f.Close()
			Next
			Threading.Thread.Sleep(50)
		Loop
		Assert.True(App.MainTask.IsWorkOut)
	End Sub

	Private Function AddPreset(policy As String) As ArchiveTaskPreset
		Dim preset As New ArchiveTaskPreset("mirror", App.DefaultCompressSetting) With {.RenamePolicy = policy, .IsFilteredDelete = True}
		App.ArchiveTaskPresets.Add(preset)
		Return preset
	End Function

	Private Function Scan(ParamArray paths As String()) As ArchiveItemScanArgs()
		Assert.True(App.MainTask.Scan(paths.ToList().AsReadOnly()))
		WaitWork()
		' Results come back in the order of paths; a path that produced no scan event makes the
		' lookup throw.
		Return paths.Select(Function(x) Scans(x)).ToArray()
	End Function

	''' <summary>Opens the archive as a double-click does and waits for the chosen cover.</summary>
	Private Function Open(path As String, ByRef cover As ArchiveItemImageLoadArgs) As ArchiveItemSelectedArgs
		Dim selected As ArchiveItemSelectedArgs = Nothing, found As ArchiveItemImageLoadArgs = Nothing
		Dim done As New Threading.ManualResetEventSlim
		' Handlers are added before EnumEntry so no event is missed. A cover event with
		' SamplingProgressCount 0 is taken as the final choice and releases the wait.
		App.Echoing.ArchiveItemSelected.Add(Sub(a) selected = a)
		App.Echoing.ArchiveItemCoverLoad.Add(Sub(a)
												 If a.SamplingProgressCount = 0 Then found = a : done.Set()
											 End Sub)
		Assert.True(App.MainTask.EnumEntry(path))
		WaitWork()
		Assert.True(done.Wait(30000))
		cover = found
		Return selected
	End Function

	<Fact>
	Public Sub DroppedFolderAddsEachZipOnceWithItsSizeAndRecursesOnlyWhenAsked()
		Dim top = MakeZip("drop/a.zip", E("a.txt", Words)), deep = MakeZip("drop/sub/b.zip", E("a.txt", Words))
		IO.File.WriteAllText(P("drop", "notes.txt"), "")
		Using host As New Form, panel As New FileListPanel
			host.Controls.Add(panel)
			host.Show()
			panel.AppBase = App
			Const Hidden = BindingFlags.NonPublic Or BindingFlags.Instance
			Dim grid = DirectCast(GetType(FileListPanel).GetProperty("lstFile", Hidden).GetValue(panel), DataGridView)
			' Invokes the private drop handler with a file-drop data object, as a real drag would.
			Dim drop = Sub(paths As String()) GetType(FileListPanel).GetMethod("lstFile_DragDrop", Hidden).Invoke(panel, {grid, New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)})
			Dim listed = Function() grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("colPath").Value)).OrderBy(Function(x) x)

			App.Config.ExportableGroup.IsDropFolderRecursiveLoad = False
			drop({P("drop")})
			' Without recursion only the zip directly in the folder is listed; notes.txt is not a
			' zip and is never listed.
			Assert.Equal({top}, listed())
			App.Config.ExportableGroup.IsDropFolderRecursiveLoad = True
			' With recursion the subfolder's zip is added. Dropping top again, directly, must not
			' list it twice.
			drop({P("drop"), top, P("drop", "notes.txt")})
			Assert.Equal({top, deep}, listed())
			Assert.Equal(CInt(New IO.FileInfo(top).Length), grid.Rows(0).Cells("colByteSize").Value)

			' A file over 2 GB keeps its size.
			Using big = IO.File.Create(P("big.zip"))
				' 3 << 30 is 3,221,225,472 bytes, beyond the Integer range.
				big.SetLength(3L << 30)
			End Using
			drop({P("big.zip")})
			Assert.Equal(3L << 30, grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("colPath").Value) = P("big.zip")).Cells("colByteSize").Value)
		End Using
	End Sub

	<Fact>
	Public Sub CrcCheckPassesAGoodZipAndLogsAndCountsADamagedOne()
		Dim good = MakeZip("good.zip", E("a.txt", Words))
		Dim bad = MakeZip("bad.zip", E("a.txt", Words))
		Dim bytes = IO.File.ReadAllBytes(bad)
		' ASCII decoding maps each byte to one char, so the string index is the byte offset of the
		' first stored "page text"; +3 is the "e" of "page". The stored data then no longer
		' matches its CRC.
		bytes(Global.System.Text.Encoding.ASCII.GetString(bytes).IndexOf("page text") + 3) = AscW("X"c)
		IO.File.WriteAllBytes(bad, bytes)
		' Deflated, with the first block of its data given the invalid block type 3.
		Dim broken = P("broken.zip")
		Using z As New ZipFile
			z.AddEntry("a.txt", Words)
			z.Save(broken)
		End Using
		bytes = IO.File.ReadAllBytes(broken)
		' The data starts after the 30-byte local header, the name (length at offset 26) and the
		' extra field (length at 28). Deflate reads bits from the low end, so 7 sets the
		' final-block bit and block type 3.
		bytes(30 + BitConverter.ToUInt16(bytes, 26) + BitConverter.ToUInt16(bytes, 28)) = 7
		IO.File.WriteAllBytes(broken, bytes)

		Assert.True(App.MainTask.CrcCheck({good}.ToList().AsReadOnly()))
		WaitWork()
		Assert.Contains("crc check complete (1 files)", Logs)
		Assert.True(App.MainTask.CrcCheck({good, bad, broken}.ToList().AsReadOnly()))
		WaitWork()
		' Both the CRC mismatch and the unreadable deflate stream are reported per file, and the
		' summary counts them together.
		Assert.Contains(AppBase.ResultMessage(RESULT.ARCHIVE_CRC_ERR) & " " & bad, Logs)
		Assert.Contains(AppBase.ResultMessage(RESULT.ARCHIVE_CRC_ERR) & " " & broken, Logs)
		Assert.Contains("crc check error (2 files error)", Logs)
	End Sub

	<Theory>
	<InlineData("txt")>
	<InlineData(Nothing)>
	Public Sub ScanThenExecuteWritesTheMirrorZipWithTheSourceEntries(storeExt As String)
		Dim src = MakeZip("books/book.zip", Img("p1.png", 30, 40), E("sub/a.txt", Words), E("thumbs.db", Words))
		' %Name% places the mirror in a "mirror" folder next to the source, here
		' books/mirror/book.zip.
		With AddPreset("mirror/%Name%").CompressSetting.Zip
			.nLv = Archive.ZipCompressionLv.BestCompress
			.IgnoreExt = "db"
			.StoreExt = storeExt
		End With
		Dim item = Scan(src)(0)
		Assert.True(item.Data.IsUserCmd)
		Assert.Equal("mirror", item.Data.PresetName)
		Assert.Equal(P("books", "mirror", "book.zip"), item.Data.MirrorArchivePath)

		' The item is marked as chosen, as the user would check it before running the task.
		item.Data.IsUserChecked = True
		Assert.True(App.MainTask.ArchiveTask({item}.ToList().AsReadOnly()))
		WaitWork()
		Assert.Contains("Completed", Logs)
		Using s = ZipFile.Read(src), m = ZipFile.Read(item.Data.MirrorArchivePath)
			Dim names = Function(z As ZipFile) z.Entries.Where(Function(x) Not x.IsDirectory).Select(Function(x) x.FileName & ":" & x.Crc).OrderBy(Function(x) x)
			' The ignored name is left out; stored in the source, the text is compressed by the
			' preset's setting in the mirror unless its extension is one to store.
			Assert.Equal(names(s).Where(Function(x) Not x.StartsWith("thumbs.db")), names(m))
			' With StoreExt "txt" the text stays at 600 bytes; without it, BestCompress shrinks
			' it.
			Assert.Equal(storeExt Is Nothing, m("sub/a.txt").CompressedSize < Words.Length)
		End Using
		' Only the work folder's lock file is left in its temporary folder.
		Assert.Single(IO.Directory.GetFileSystemEntries(App.Config.Locations.WorkFolder.TemporaryDir.ToString()))
	End Sub

	<Fact>
	Public Sub APresetThatDoesNotExtractRunsThroughWithoutWritingAMirror()
		Dim src = MakeZip("books/book.zip", E("a.txt", Words))
		AddPreset("mirror/%Name%").IsExtract = False
		Dim item = Scan(src)(0)
		item.Data.IsUserChecked = True
		Assert.True(App.MainTask.ArchiveTask({item}.ToList().AsReadOnly()))
		WaitWork()
		Assert.Contains("Completed", Logs)
		Assert.False(IO.File.Exists(item.Data.MirrorArchivePath))
	End Sub

	<Theory>
	<InlineData(True, True)>
	<InlineData(True, False)>
	<InlineData(False, True)>
	Public Sub HiddenFilesAndFoldersAreFilteredAndTheirMirrorsListedForDeletion(filter As Boolean, deleteMirroring As Boolean)
		' On this host a dot-named file or folder is hidden.
		App.ArchiveTaskConfig.FilterOption.HiddenFile = filter
		App.ArchiveTaskConfig.FilterOption.HiddenDirectory = filter
		App.ArchiveTaskConfig.FilterOption.DeleteMirroring = deleteMirroring
		AddPreset("mirror/%Name%")
		' The second archive sits where the mirror of the first would go. It is expected to be
		' listed for deletion rather than filtered, though it is under the hidden folder too.
		Dim r = Scan(MakeZip(".hid/a.zip", E("a.txt", Words)), MakeZip(".hid/mirror/a.zip", E("a.txt", Words)), MakeZip(".b.zip", E("a.txt", Words)))

		Assert.Equal({filter, False, filter}, r.Select(Function(x) x.Data.IsFilter))
		Dim listed = filter And deleteMirroring
		Assert.Equal(listed, r(0).Data.HasDelete)
		Assert.Equal(listed, r(1).Data.IsDelete)
		' The first archive's delete list names its existing mirror.
		If listed Then Assert.Equal({P(".hid", "mirror", "a.zip")}, r(0).Data.DeleteFiles.ToArray())
	End Sub

	<Theory>
	<InlineData("%Name%", True, Mode.EverWrite, 0, "Original Archive Protection Skip")>
	<InlineData("%Name%", False, Mode.EverWrite, 0, Nothing)>
	<InlineData("mirror/%Name%", True, Mode.ModifiedNewerThanCreatedWrite, 1, "Old Mirror Archive Protection Skip")>
	<InlineData("mirror/%Name%", True, Mode.ModifiedNewerThanCreatedWrite, -1, Nothing)>
	<InlineData("mirror/%Name%", True, Mode.NeverWrite, -1, "Old Mirror Archive Protection Skip")>
	<InlineData("mirror/%Name%", True, Mode.EverWrite, 1, Nothing)>
	Public Sub OriginalAndOverwriteProtectionDecideWhetherThePresetClaims(policy As String, protect As Boolean, overwrite As Mode, mirrorHours As Integer, skip As String)
		App.ArchiveTaskConfig.CreateOption.IsOriginalArcProtection = protect
		App.ArchiveTaskConfig.CreateOption.Overwrite = overwrite
		AddPreset(policy)
		Dim src = MakeZip("book.zip", E("a.txt", Words))
		If policy.StartsWith("mirror") Then
			' The existing mirror's write time is set mirrorHours after the source's. For example,
			' +1 makes it newer, which ModifiedNewerThanCreatedWrite and NeverWrite refuse to
			' overwrite; -1 makes it older.
			IO.File.SetLastWriteTime(MakeZip("mirror/book.zip", E("a.txt", Words)), IO.File.GetLastWriteTime(src).AddHours(mirrorHours))
		End If

		' With "%Name%" alone, the mirror path is the source itself, which original protection
		' refuses.
		Assert.Equal(skip Is Nothing, Scan(src)(0).Data.IsUserCmd)
		Assert.Equal(skip IsNot Nothing, Logs.Any(Function(l) l.Contains("Protection Skip")))
		' The skip message is prefixed with the preset name in brackets.
		If skip IsNot Nothing Then Assert.Contains(Logs, Function(l) l.StartsWith("[mirror] " & skip))
	End Sub

	<Fact>
	Public Sub OpenedArchiveListsItsEntriesSortedByPathWithSizesAndCrc()
		Dim src = MakeZip("e.zip", Img("pages/p2.png", 20, 20), E("pages extra.txt", Words), Img("Pages/p1.png", 20, 20), E("cover.txt", Words))
		Dim cover As ArchiveItemImageLoadArgs = Nothing
		Dim got = Open(src, cover)

		Assert.Equal(RESULT.OK, got.ExitCode)
		' Sorting is per path element and ignores case. "pages" ends before "pages extra.txt", so
		' pages/p2.png precedes it, although a space sorts before "/" in plain text.
		Assert.Equal({"cover.txt", "Pages/p1.png", "pages/p2.png", "pages extra.txt"}, got.GetEntries.Select(Function(x) x.EntryPath))
		Dim txt = got.GetEntries(0)
		' The entry is stored, so both sizes are 600 and the ratio is 1.0.
		Assert.Equal({Words.Length, Words.Length}, {txt.ExtractSize.Value, txt.CompressedSize.Value})
		Assert.Equal(1.0, txt.CompressionRatio.Value)
		Using z = ZipFile.Read(src)
			Assert.Equal(z("cover.txt").Crc.ToString("X8"), txt.CrcHex8())
		End Using
	End Sub

	<Theory>
	<InlineData(True, "p1.png")>
	<InlineData(False, "p2.png")>
	Public Sub CoverIsTheFirstImageFittingTheCommonAspectRatio(permitWide As Boolean, expected As String)
		App.ImagingConfig.IsPermitWideOnNarrow = permitWide
		App.ImagingConfig.PermitPercent = 10
		' A two-page spread first, then single pages of one ratio.
		Dim src = MakeZip("c.zip", Img("p1.png", 60, 40), Img("p2.png", 30, 40), Img("p3.png", 30, 40), Img("p4.png", 30, 40), Img("p5.png", 30, 40), Img("p6.png", 30, 40))
		Dim cover As ArchiveItemImageLoadArgs = Nothing
		Open(src, cover)

		Assert.Equal(src, cover.ArchivePath)
		Assert.Equal(expected, cover.EntryPath)
		Assert.Equal(If(permitWide, 60, 30), cover.StreamedImage.Image.Width)
	End Sub

End Class
