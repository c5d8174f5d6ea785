Imports Xunit
Imports LANVIREL.PELDERIA.AppBase
Imports RarConfig = LANVIREL.PELDERIA.AppBase.Archive.RarOptionConfig

' RarOptionConfig.RarPath is Shared and other test classes set it too.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>RarProcess driven through the stand-in rar tool, stubs/rar.</summary>
Public Class RarProcessTests : Implements IDisposable

	''' <summary>
	''' xUnit creates a new instance for each test, so each test works in its own random temp
	''' folder.
	''' </summary>
	Private ReadOnly Tmp As String = IO.Path.Combine(IO.Path.GetTempPath(), "rartest_" & IO.Path.GetRandomFileName())
	Private ReadOnly Book As String = IO.Path.Combine(Tmp, "book")
	''' <summary>
	''' Maps each entry path, with "/" separators, to its content. The tests expect listings in this
	''' insertion order: a.jpg first, then sub/b.txt.
	''' </summary>
	Private ReadOnly Files As New Dictionary(Of String, Byte()) From {
		{"a.jpg", New Byte(2999) {}}, {"sub/b.txt", Text.Encoding.UTF8.GetBytes(New String("z"c, 500))}}

	''' <summary>
	''' Walks up from the test binaries' folder until one holds stubs/rar, points the shared RarPath
	''' at it, and writes the book tree.
	''' </summary>
	Public Sub New()
		Dim dir = AppDomain.CurrentDomain.BaseDirectory
		Do Until IO.File.Exists(IO.Path.Combine(dir, "stubs", "rar"))
			dir = IO.Path.GetDirectoryName(dir)
		Loop
		RarConfig.RarPath = IO.Path.Combine(dir, "stubs", "rar")
		For Each f In Files
			IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.Combine(Book, f.Key)))
			IO.File.WriteAllBytes(IO.Path.Combine(Book, f.Key), f.Value)
		Next
		' Its db extension matches IgnoreExt, so it must never reach the archive.
		IO.File.WriteAllText(IO.Path.Combine(Book, "thumbs.db"), "left out")
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		IO.Directory.Delete(Tmp, True)
	End Sub

	''' <summary>
	''' Builds a new process on each call. Ignoring db and storing jpg without compression is what
	''' the later size and listing checks rely on.
	''' </summary>
	Private Function Rar() As ArchiveProcess
		Return New RarConfig With {.IgnoreExt = "db", .StoreExt = "jpg"}.CreateProcess()
	End Function

	''' <summary>
	''' Compresses the book folder into book.rar and fails the test unless the result is OK.
	''' </summary>
	Private Function Compressed() As String
		Dim arc = IO.Path.Combine(Tmp, "book.rar")
		Assert.Equal(RESULT.OK, Rar.CompressDir(arc, Book))
		Return arc
	End Function

	<Fact>
	Public Sub CompressListExtractAndCheckRoundTrip()
		Dim arc = Compressed()
		Dim list As Archive.EntryInfo() = Nothing
		Assert.Equal(RESULT.OK, Rar.GetEntryList(list, arc))
		' thumbs.db is left out by -x, a.jpg is stored by -ms, b.txt is packed.
		Assert.Equal(Files.Keys, list.Select(Function(e) e.EntryPath))
		For Each e In list
			Dim data = Files(e.EntryPath)
			Assert.Equal(data.Length, e.ExtractSize)
			' The CRC is recomputed from the source bytes and formatted as eight uppercase hex
			' digits to match CrcHex8.
			Assert.Equal(New Ionic.Crc.CRC32().GetCrc32(New IO.MemoryStream(data)).ToString("X8"), e.CrcHex8)
			' Only the date part is compared.
			Assert.Equal(IO.File.GetLastWriteTime(IO.Path.Combine(Book, e.EntryPath)).Date, e.ModifiedTime.Value.Date)
		Next
		' The stored a.jpg keeps its 3000 bytes, while 500 repeated 'z' characters pack to under
		' 100.
		Assert.Equal(3000, list(0).CompressedSize)
		Assert.True(list(1).CompressedSize < 100)
		Dim paths As String() = Nothing
		Assert.Equal(RESULT.OK, Rar.GetEntryList(paths, arc))
		Assert.Equal(Files.Keys, paths)

		Dim dest = IO.Path.Combine(Tmp, "out")
		Assert.Equal(RESULT.OK, Rar.Extract(dest, arc))
		For Each f In Files
			Assert.Equal(f.Value, IO.File.ReadAllBytes(IO.Path.Combine(dest, f.Key)))
		Next
		Assert.False(IO.File.Exists(IO.Path.Combine(dest, "thumbs.db")))

		Dim buf As IO.MemoryStream = Nothing
		' The entry is asked for with a backslash, yet the one stored as sub/b.txt is expected to
		' be found.
		Assert.Equal(RESULT.OK, Rar.Extract(buf, "sub\b.txt", arc))
		Assert.Equal(Files("sub/b.txt"), buf.ToArray)
		Assert.Equal(RESULT.NO_FILE, Rar.Extract(buf, "none.txt", arc))
		' A failed stream extraction is expected to leave buf as Nothing.
		Assert.Null(buf)

		Assert.Equal(RESULT.OK, Rar.CrcCheck(arc))
	End Sub

	<Fact>
	Public Sub DamagedArchiveFailsCrcCheckAndExtraction()
		Dim arc = Compressed()
		Dim bytes = IO.File.ReadAllBytes(arc)
		' Xor with &HFF flips all eight bits, so the byte always changes.
		bytes(100) = CByte(bytes(100) Xor &HFF)   ' inside a.jpg's stored data
		IO.File.WriteAllBytes(arc, bytes)
		Assert.Equal(RESULT.ARCHIVE_CRC_ERR, Rar.CrcCheck(arc))
		' Extraction to a folder and to a stream are both expected to report the same CRC error.
		Assert.Equal(RESULT.ARCHIVE_CRC_ERR, Rar.Extract(IO.Path.Combine(Tmp, "out"), arc))
		Dim buf As IO.MemoryStream = Nothing
		Assert.Equal(RESULT.ARCHIVE_CRC_ERR, Rar.Extract(buf, "a.jpg", arc))
		Assert.Null(buf)
	End Sub

	<Fact>
	Public Sub EncryptedEntryIsReportedAsPasswordMismatch()
		Dim arc = IO.Path.Combine(Tmp, "locked.rar")
		' A password-protected ZIP saved under a .rar name: the check reports a password mismatch,
		' but listing names still succeeds.
		Using z As New Ionic.Zip.ZipFile
			z.Password = "secret"
			z.AddEntry("p.txt", "hidden")
			z.Save(arc)
		End Using
		Assert.Equal(RESULT.ARCHIVE_PASSWORD_MISSMATCH, Rar.CrcCheck(arc))
		Dim paths As String() = Nothing
		Assert.Equal(RESULT.OK, Rar.GetEntryList(paths, arc))
		Assert.Equal({"p.txt"}, paths)
	End Sub

	<Fact>
	Public Sub UnreadableArchiveAndMissingToolAreReported()
		Dim arc = IO.Path.Combine(Tmp, "plain.rar")
		' Plain text under a .rar name: listing and the check give NO_FILE, while compressing onto
		' it throws.
		IO.File.WriteAllText(arc, "not an archive")
		Dim list As Archive.EntryInfo() = Nothing
		Assert.Equal(RESULT.NO_FILE, Rar.GetEntryList(list, arc))
		Assert.Null(list)
		Assert.Equal(RESULT.NO_FILE, Rar.CrcCheck(arc))
		Assert.Throws(Of ApplicationException)(Function() Rar.CompressDir(arc, Book))

		' The tool path no longer exists, so every operation reports ARCHIVE_LIB_NOT_FOUND; the
		' next test's constructor resets the Shared path.
		RarConfig.RarPath = IO.Path.Combine(Tmp, "no-rar")
		Assert.Equal(RESULT.ARCHIVE_LIB_NOT_FOUND, Rar.CrcCheck(arc))
		Assert.Equal(RESULT.ARCHIVE_LIB_NOT_FOUND, Rar.Extract(Tmp, arc))
		Assert.Equal(RESULT.ARCHIVE_LIB_NOT_FOUND, Rar.GetEntryList(list, arc))
		Assert.Equal(RESULT.ARCHIVE_LIB_NOT_FOUND, Rar.CompressDir(arc, Book))
	End Sub

	<Fact>
	Public Sub ListingReadsDetailsWithTheAttributesBeforeTheDateOrMissingAndSizesOver2GB()
		' A rar tool whose listing has the other detail layouts.
		RarConfig.RarPath = IO.Path.Combine(Tmp, "rar")
		' The script ignores its arguments and prints a fixed listing between dashed lines, one
		' layout per entry.
		IO.File.WriteAllText(RarConfig.RarPath, String.Join(vbLf, {"#!/bin/sh", "cat <<'END'", "-----",
			" big.bin", "3000000000 2900000000  96%  21-07-2016 04:39  ....A  4c1a2a3b",
			" a.txt", "48048006 33955200  70% A 18-08-2002 13:27  e0f982f5 m3 d256MB",
			" b.txt", "21877784 15965027  72%  18-11-2012 03:00   5783da1f m3 s5 d4096 b3 Deflate", "-----", "END", ""}))
		' The script must be executable before the process can run it.
		Diagnostics.Process.Start("chmod", "+x " & RarConfig.RarPath).WaitForExit()
		Dim arc = IO.Path.Combine(Tmp, "big.rar")
		' The script never reads the archive, so an empty file is enough.
		IO.File.WriteAllText(arc, "")
		Dim list As Archive.EntryInfo() = Nothing
		' A detail line the reader fails on would leave the listing waiting for ever.
		Dim listing = Task.Run(Function() Rar.GetEntryList(list, arc))
		' A False result here fails the test after 30 seconds instead of hanging.
		Assert.True(listing.Wait(30000))
		Assert.Equal(RESULT.OK, listing.Result)
		' 3000000000 exceeds Integer.MaxValue, so the sizes must be read as Long.
		Assert.Equal({3000000000L, 2900000000L}, {list(0).ExtractSize.Value, list(0).CompressedSize.Value})
		Assert.Equal({New Date(2016, 7, 21, 4, 39, 0), New Date(2002, 8, 18, 13, 27, 0), New Date(2012, 11, 18, 3, 0, 0)}, list.Select(Function(e) e.ModifiedTime.Value))
		' The listing gives the CRCs in lowercase, and CrcHex8 is expected to return them in
		' uppercase.
		Assert.Equal({"4C1A2A3B", "E0F982F5", "5783DA1F"}, list.Select(Function(e) e.CrcHex8()))
	End Sub

End Class
