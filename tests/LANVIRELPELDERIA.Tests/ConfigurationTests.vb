Imports Xunit
Imports LANVIREL.PELDERIA.AppBase

Public Class ConfigurationTests

	''' <summary>
	''' Builds a path in the temp folder with a random file name but does not create the file, so
	''' each call gives a separate path and tests do not share files.
	''' </summary>
	Private Shared Function TempXml() As String
		Return IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".xml")
	End Function

	<Fact>
	Public Sub ConfigurationRoundTripsThroughItsXmlFile()
		Dim file = TempXml()
		Try
			' No file exists yet at this path, so the test expects an AppBase with no presets and
			' ZIP as the default type.
			Dim app As New AppBase(file)
			Assert.Equal(0, app.ArchiveTaskPresets.Count)
			Assert.Equal(ENUM_ARCHIVETYPE.ZIP, app.DefaultCompressSetting.SelectedType)

			Dim book As New ArchiveTaskPreset("book", app.DefaultCompressSetting)
			book.CompressSetting.SelectedType = ENUM_ARCHIVETYPE.RAR
			book.CompressSetting.Rar.nLv = Archive.RarCompressionLv.BestCompress
			book.CompressSetting.Zip.IgnoreExt = "db;ini"
			book.RenamePolicy = "mirror/%Name%"
			book.UserCmd = "echo %ArcPath%"
			Assert.True(app.ArchiveTaskPresets.Add(book))
			Dim entry As New EntryTaskPreset("view")
			entry.EntryTaskCommand = "viewer %EntryPath%"
			entry.PositiveExtentionList = New Logic.FileSystem.Extention.Collection("jpg;png")
			Assert.True(app.EntryTaskPresets.Add(entry))
			app.DefaultCompressSetting.Rar.nThread = 4
			Archive.RarOptionConfig.RarPath = "/opt/rar"
			app.Config.WindowSize(FormWindowState.Normal).WndWidth = 1111
			app.Config.WindowSize(FormWindowState.Normal).LogSplitDistance = 77
			app.Config.FileListColumnInf.Add(New Logic.DataGridViewUtility.ColumnDisplayInf With {.Name = "Size", .Width = 90, .DisplayIndex = 2, .Visible = False})
			app.Config.LogFilter(AppendLogArgs.LogType.ConsoleOut) = False
			Assert.True(app.Config.ExportToXml(file))

			' RarPath is Shared, so clearing it before the reload means the later check can only
			' pass if the value was read back from the file.
			Archive.RarOptionConfig.RarPath = Nothing
			Dim back As New AppBase(file)
			Dim b = back.ArchiveTaskPresets("book")
			Assert.Equal("mirror/%Name%", b.RenamePolicy)
			Assert.Equal("echo %ArcPath%", b.UserCmd)
			Assert.Equal(ENUM_ARCHIVETYPE.RAR, b.CompressSetting.SelectedType)
			Assert.Equal(Archive.RarCompressionLv.BestCompress, b.CompressSetting.Rar.nLv)
			Assert.Equal("db;ini", b.CompressSetting.Zip.IgnoreExt)
			' The extension list is never set directly; the test expects it to include rar once
			' the type is RAR.
			Assert.True(b.ArchiveExtentionList.Contains("rar"))
			Assert.Equal("viewer %EntryPath%", back.EntryTaskPresets("view").EntryTaskCommand)
			' The list was built from "png", so asking for "PNG" checks that matching ignores
			' case.
			Assert.True(back.EntryTaskPresets("view").PositiveExtentionList.Contains("PNG"))
			Assert.Equal(4, back.DefaultCompressSetting.Rar.nThread)
			Assert.Equal("/opt/rar", Archive.RarOptionConfig.RarPath)
			Assert.Equal(1111, back.Config.WindowSize(FormWindowState.Normal).WndWidth)
			Assert.Equal(77, back.Config.WindowSize(FormWindowState.Normal).LogSplitDistance)
			Dim col = back.Config.FileListColumnInf.Single()
			' Turning all four fields into strings lets one Assert compare values of mixed types.
			Assert.Equal({"Size", "90", "2", "False"}, {col.Name, CStr(col.Width), CStr(col.DisplayIndex), CStr(col.Visible)})
			Assert.False(back.Config.LogFilter(AppendLogArgs.LogType.ConsoleOut))
		Finally
			' Runs even when an assertion fails; File.Delete does not throw when the file is
			' already gone.
			IO.File.Delete(file)
		End Try
	End Sub

	<Fact>
	Public Sub ALowerAreaTooSmallForFileListAndLogShrinksTheLog()
		Dim file = TempXml()
		Try
			Assert.True(New AppBase(file).Config.ExportToXml(file))
			Using dlg As New AppDlg(file)
				dlg.Show()
				' Lets pending layout and resize handlers run before any sizes are read or set.
				Application.DoEvents()
				' Find with True searches nested controls, and Single fails the test unless
				' exactly one control has that name.
				Dim split = Function(name As String) DirectCast(dlg.Controls.Find(name, True).Single(), SplitContainer)
				Dim main = split("MainSplit"), log = split("LogSplit")
				' A tall log, then a lower area too small for it and the file list.
				log.SplitterDistance = log.Height - log.SplitterWidth - 200
				Application.DoEvents()
				' Leaves exactly 150 pixels below MainSplit's splitter.
				main.SplitterDistance = main.Height - main.SplitterWidth - 150
				Application.DoEvents()
				' The log goes down to its minimum and the file list keeps the rest.
				Dim logMin = dlg.Controls.Find("StretchEchoPanel1", True).Single().MinimumSize.Height
				' With a splitter width of 4 and a log minimum of 60, the expected distance is 150
				' - 4 - 60 = 86.
				Assert.Equal(150 - log.SplitterWidth - logMin, log.SplitterDistance)
			End Using
		Finally
			IO.File.Delete(file)
		End Try
	End Sub

	<Fact>
	Public Sub ExportableGroupIsExportedAndImportedOnItsOwn()
		Dim file = TempXml()
		Try
			' The configuration gets its own temp path, so the group export goes to a different
			' file from the configuration.
			Dim app As New AppBase(TempXml())
			app.ArchiveTaskPresets.Add(New ArchiveTaskPreset("shared"))
			Assert.True(app.Config.ExportableGroup.ExportToXml(file))
			Assert.Equal(file, app.Config.ExportableGroup.LastExportedPath.ToString)

			Dim other As New AppBase(TempXml())
			' The test expects a missing file to return False rather than throw.
			Assert.False(other.Config.ExportableGroup.ImportFromXml(file & ".missing"))
			Assert.True(other.Config.ExportableGroup.ImportFromXml(file))
			Assert.NotNull(other.ArchiveTaskPresets("shared"))
			Assert.Equal(file, other.Config.ExportableGroup.LastImportedPath.ToString)
		Finally
			IO.File.Delete(file)
		End Try
	End Sub

End Class
