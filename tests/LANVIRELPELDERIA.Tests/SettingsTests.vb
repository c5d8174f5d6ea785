Imports System.Reflection
Imports Xunit
Imports LANVIREL.PELDERIA.AppBase
Imports Tree = System.Windows.Forms.TreeView

Public Class SettingsTests

	Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

	Private Shared Function NewApp() As AppBase
		Return New AppBase(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".xml"))
	End Function

	''' <summary>A member of o (designer controls and handlers are private).</summary>
	Private Shared Function M(ByVal o As Object, ByVal name As String) As Object
		' Tries a property first because Visual Basic exposes WithEvents designer fields as
		' properties, then falls back to a field; if neither exists, GetField returns Nothing and
		' the call throws.
		Dim p = o.GetType().GetProperty(name, Flags)
		Return If(p IsNot Nothing, p.GetValue(o), o.GetType().GetField(name, Flags).GetValue(o))
	End Function

	Private Shared Sub Run(ByVal o As Object, ByVal name As String, ParamArray args() As Object)
		o.GetType().GetMethod(name, Flags).Invoke(o, args)
	End Sub

	Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
		' Flattens depth first: each child comes before its own descendants, then its next
		' sibling. This lets buttons and text boxes inside nested containers of a dialog be found.
		Return c.Controls.Cast(Of Control)().SelectMany(Function(k) {k}.Concat(All(k)))
	End Function

	''' <summary>Runs act on the next modal form for which ready holds, while the code under test waits in ShowDialog.</summary>
	Private Shared Sub Answer(ByVal ready As Func(Of Form, Boolean), ByVal act As Action(Of Form))
		' The timer ticks through the message loop that ShowDialog keeps pumping, so act runs
		' while the caller is blocked. Answer must therefore be called before the action that
		' opens the dialog.
		Dim t As New Timer With {.Interval = 50}
		AddHandler t.Tick, Sub()
							   For Each f As Form In Application.OpenForms
								   If f.Modal AndAlso ready(f) Then
									   ' The timer stops before act runs, so it handles only the
									   ' first matching form.
									   t.Stop()
									   act(f)
									   Return
								   End If
							   Next
						   End Sub
		t.Start()
	End Sub

	''' <summary>Presses OK on the next input box (typing text first, when given) or, with input False, message box.</summary>
	Private Shared Sub PressOk(ByVal input As Boolean, Optional ByVal text As String = Nothing)
		' An input box is told from a message box by whether it contains a TextBox; ready holds
		' when that test equals input.
		Answer(Function(f) All(f).OfType(Of TextBox)().Any() = input,
			   Sub(f)
				   If text IsNot Nothing Then All(f).OfType(Of TextBox)().First().Text = text
				   All(f).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
			   End Sub)
	End Sub

	<Fact>
	Public Sub PresetsAreAddedMovedRenamedAndDeletedInStepWithTheTree()
		Dim app = NewApp()
		For Each n In {"a", "b", "c"}
			app.ArchiveTaskPresets.Add(New ArchiveTaskPreset(n))
		Next
		Using f As New Form, panel As New SettingPanel
			f.Controls.Add(panel)
			f.Show()
			panel.AppBase = app
			Dim tree = DirectCast(M(panel, "TreeView"), Tree)
			Dim group = tree.Nodes("ArchiveTaskNode")
			Dim names = Function() String.Join(",", app.ArchiveTaskPresets.Select(Function(p) p.Name)) & "|" &
								   String.Join(",", group.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Name))

			' New on the group node offers the first free NewPresetN; a taken name is refused.
			tree.SelectedNode = group
			' Each PressOk is queued before the click that opens its dialog. This one accepts the
			' offered name unchanged, which the assert below expects to be NewPreset1.
			PressOk(True)
			Run(panel, "PresetNew_Click", Nothing, EventArgs.Empty)
			' Both timers run together: one answers the input box with the taken name "b", the
			' other the refusal message. No third answer is queued, so the attempt must end after
			' the message and add nothing.
			PressOk(True, "b")
			PressOk(False)
			Run(panel, "PresetNew_Click", Nothing, EventArgs.Empty)
			Assert.Equal("a,b,c,NewPreset1|a,b,c,NewPreset1", names())
			Assert.Same(group.Nodes("NewPreset1"), tree.SelectedNode)

			' Up and down move preset and node together and stop at either end.
			tree.SelectedNode = group.Nodes("c")
			' c starts at index 2; two presses take it to 0, and the third must leave the order
			' unchanged.
			For i = 1 To 3
				Run(panel, "PresetUp_Click", Nothing, EventArgs.Empty)
			Next
			Assert.Equal("c,a,b,NewPreset1|c,a,b,NewPreset1", names())
			tree.SelectedNode = group.Nodes("NewPreset1")
			' NewPreset1 is already last, so Down changes nothing; Up then moves it from index 3
			' to 2.
			Run(panel, "PresetDown_Click", Nothing, EventArgs.Empty)
			Run(panel, "PresetUp_Click", Nothing, EventArgs.Empty)
			Assert.Equal("c,a,NewPreset1,b|c,a,NewPreset1,b", names())

			' A rename keeps node and preset findable by the new name; a taken name is refused.
			Dim node = group.Nodes("a")
			Dim rename = Sub(label As String)
							 tree.SelectedNode = node
							 node.BeginEdit()
							 ' The tree's private edit box is filled by reflection, and
							 ' EndEdit(False) commits the text rather than cancelling.
							 DirectCast(M(tree, "edit_text_box"), TextBox).Text = label
							 node.EndEdit(False)
						 End Sub
			rename("z")
			' The preset is found under its new key and still sits at index 1, so the keyed lookup
			' follows the rename.
			Assert.Same(app.ArchiveTaskPresets("z"), app.ArchiveTaskPresets(1))
			Assert.Equal("z|z", node.Name & "|" & node.Text)
			' Queued for the refusal shown when the node is renamed to the existing "c".
			PressOk(False)
			rename("c")
			Assert.Equal("c,z,NewPreset1,b|c,z,NewPreset1,b", names())
			Assert.Equal("z", node.Text)

			' Delete takes the preset out of both; panel and buttons follow what stays selected,
			' also when the last node goes and nothing may stay selected.
			tree.SelectedNode = group.Nodes("b")
			' Kept before deletion so the detail panel can be checked to have moved off it.
			Dim deleted = app.ArchiveTaskPresets("b")
			' Answers the message box the delete raises.
			PressOk(False)
			Run(panel, "PresetDel_Click", Nothing, EventArgs.Empty)
			Assert.Equal("c,z,NewPreset1|c,z,NewPreset1", names())
			Assert.NotSame(deleted, DirectCast(M(panel, "PresetArchiveTaskPanelControl1"), PresetArchiveTaskPanelControl).CurrentPreset)
			' The delete button is enabled exactly when some node is still selected.
			Assert.Equal(tree.SelectedNode IsNot Nothing, DirectCast(M(panel, "ListDel"), Button).Enabled)
		End Using
	End Sub

	''' <summary>
	''' Keys match case-insensitively. The underscore form quotes a value holding a space, and the
	''' plain form does not. "%%" gives "%", an unknown key is dropped, and a lone "%" stays. A
	''' blank ExtractDir adds nothing, leaving "x".
	''' </summary>
	<Theory>
	<InlineData("view %_ArcPath_% %_EntryPath_%", "view ""/a b.zip"" ""c d.png""")>
	<InlineData("%arcpath%|%ENTRYPATH%", "/a b.zip|c d.png")>
	<InlineData("100%% %Nope%and 5%", "100% and 5%")>
	<InlineData("%ExtractDir%x", "x")>
	Public Sub ParseFillsKnownKeysAndDropsOthers(ByVal cmd As String, ByVal expected As String)
		Dim info As New CommandInfo()
		info.ArcPath = "/a b.zip"
		info.EntryPath = "c d.png"
		info.ExtractDir = " "
		Assert.Equal(expected, info.Parse(cmd).ToString())
	End Sub

	<Fact>
	Public Sub ParseTakesFlagsOutAndReportsUnknownKeys()
		Dim app = NewApp()
		Dim logged As New List(Of String)
		app.Echoing.Log.Add(Sub(e) logged.Add(e.Log))
		Dim info As New CommandInfo(app)
		info.ArcPath = "/x.zip"
		' The three flag keys are removed from the command and set their matching properties. The
		' unknown key is dropped from the result and reported through the log echo.
		Dim r = info.Parse("%createwindow%tool %IgnoreStdOut%%_ArcPath_% %Unknown%%StayPrompt%")
		Assert.True(r.IsCreateWindow And r.IsIgnoreStdOut And r.IsStayPrompt)
		' The space left in front of the dropped %Unknown% must not reach Arguments.
		Assert.Equal({"tool", """/x.zip"""}, {r.Result.Process, r.Result.Arguments})
		Assert.Contains(logged, Function(s) s.Contains("%Unknown%"))
	End Sub

	<Fact>
	Public Sub CompressDialogResultBecomesTheStoredDefault()
		Dim app = NewApp()
		app.Config.Locations.WorkFolder.Path = IO.Path.GetTempPath()
		Dim best = Archive.RarOptionConfig.CompressionLevelText(Archive.RarCompressionLv.BestCompress)
		Try
			Using panel As New ConfigRootPanel With {.AppBase = app}
				' The dialog is acted on only once its level combo has been filled, so the
				' selections below have items to match.
				Answer(Function(f) TypeOf f Is ExtConfigDialog AndAlso 0 < DirectCast(M(f, "Rar_cmbLv"), ComboBox).Items.Count,
					   Sub(f)
						   DirectCast(M(f, "rdTypeRar"), RadioButton).Checked = True
						   DirectCast(M(f, "Rar_cmbLv"), ComboBox).SelectedItem = best
						   DirectCast(M(f, "Rar_numThread"), NumericUpDown).Value = 4
						   DirectCast(M(f, "OK_Button"), Button).PerformClick()
					   End Sub)
				Run(panel, "DefaultCompressSettingButton_Click", Nothing, EventArgs.Empty)
				Dim stored = app.Config.ExportableGroup.DefaultCompressSetting
				Assert.Equal(ENUM_ARCHIVETYPE.RAR, stored.SelectedType)
				Assert.Equal(Archive.RarCompressionLv.BestCompress, stored.Rar.nLv)
				Assert.Equal(4, stored.Rar.nThread)
				' The panel's summary box shows the stored setting's text form.
				Assert.Equal(stored.SelectedExt.TextInformation(), DirectCast(M(panel, "DefaultConfigSetting"), TextBox).Text)
			End Using
		Finally
			app.Config.Locations.WorkFolder.Close()
		End Try
	End Sub

	<Fact>
	Public Sub ImagingNumbersAreKeptWithinTheirBounds()
		Dim app = NewApp()
		Using panel As New ConfigImagingPanel With {.AppBase = app}
			Dim percent = DirectCast(M(panel, "PermitPercent"), NumericTextBox)
			' Setting the inner text and raising its Validated handler stands in for typing and
			' leaving the field.
			Dim typed = Sub(text As String)
							DirectCast(M(percent, "InnerTextBox"), TextBox).Text = text
							Run(percent, "InnerTextBox_Validated", Nothing, EventArgs.Empty)
						End Sub
			' 500 is clamped to the maximum 200 and 1 to the minimum 3; the clamped value also
			' reaches the config.
			typed("500")
			Assert.Equal({200L, 200L}, {percent.Value, app.ImagingConfig.PermitPercent})
			typed("1")
			Assert.Equal({3L, 3L}, {percent.Value, app.ImagingConfig.PermitPercent})
		End Using
		' Cleared text falls back to the minimum, zero when none is set.
		Using box As New NumericTextBox With {.Value = 5}
			box.Text = Nothing
			Assert.Equal(0L, box.Value)
		End Using
	End Sub

	<Fact>
	Public Sub CompressSettingIsClearedOnlyFromAPresetThatHasItsOwn()
		Dim app = NewApp()
		Using panel As New PresetArchiveTaskPanelControl With {.AppBase = app}
			Dim clr = DirectCast(M(panel, "CompressSettingClr"), Button)
			panel.ReadOnly = False
			Assert.False(clr.Enabled)
			' The click with no preset, on a disabled button, must not throw.
			Run(panel, "CompressSettingClr_Click", Nothing, EventArgs.Empty)

			Dim preset As New ArchiveTaskPreset("p", app.DefaultCompressSetting)
			panel.CurrentPreset = preset
			' ReadOnly is cycled through True so the editable state is applied again with the
			' preset in place.
			panel.ReadOnly = True
			panel.ReadOnly = False
			Assert.True(clr.Enabled)
			' Clearing removes the preset's own setting, after which the button is disabled again.
			Run(panel, "CompressSettingClr_Click", Nothing, EventArgs.Empty)
			Assert.Null(preset.CompressSetting)
			panel.ReadOnly = False
			Assert.False(clr.Enabled)
		End Using
	End Sub

	<Fact>
	Public Sub LogFilterShowsOnlyCheckedTypesAndFollowsTheMenu()
		Dim app = NewApp()
		Using panel As New StretchEchoPanel
			Dim source = DirectCast(M(panel, "BindingSource1"), BindingSource)
			panel.AppBase = app
			Assert.Null(source.Filter)
			' Only Log is turned off and ConsoleOut on; reassigning AppBase makes the panel read
			' the filter again, giving the four checked types joined with OR.
			app.Config.LogFilter(AppendLogArgs.LogType.Log) = False
			app.Config.LogFilter(AppendLogArgs.LogType.ConsoleOut) = True
			panel.AppBase = app
			Assert.Equal("Type = 'Status' OR Type = 'StatusDescription' OR Type = 'ConsoleOut' OR Type = 'ProgressOutline'", source.Filter)

			' A row of a hidden type arriving in an empty grid is kept but not shown.
			app.Echoing.Log.Echo("hidden", AppendLogArgs.LogType.Log)
			' The row is added to the data but filtered out, so the binding source counts 0.
			Assert.Equal(0, source.Count)

			' Unchecking the rest from the menu leaves none checked, which shows every row.
			Dim menu = DirectCast(M(panel, "LogFilter1"), ToolStripMenuItem)
			' Each click toggles one menu item and rebuilds the filter from the types still
			' checked.
			For Each t In {"Status", "StatusDescription", "ConsoleOut"}
				menu.DropDownItems(t).PerformClick()
			Next
			Assert.Equal("Type = 'ProgressOutline'", source.Filter)
			menu.DropDownItems("ProgressOutline").PerformClick()
			Assert.False(app.Config.LogFilter(AppendLogArgs.LogType.ProgressOutline))
			' With no type checked the filter is removed, so the earlier hidden row now counts.
			Assert.Null(source.Filter)
			Assert.Equal(1, source.Count)
		End Using
	End Sub

	<Fact>
	Public Sub LogIsSavedToTheChosenFileAndAFailedWriteIsOnlyReported()
		Dim app = NewApp()
		Dim file = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".txt")
		Using f As New Form, panel As New StretchEchoPanel
			f.Controls.Add(panel)
			f.Show()
			Application.DoEvents()
			panel.AppBase = app
			app.Echoing.Log.Echo("one")
			Dim save = Sub(path As String)
						   ' The save dialog is recognized by its Save button, and the file name
						   ' box by its default text ending in ".txt".
						   Answer(Function(d) All(d).OfType(Of Button)().Any(Function(b) b.Text = "Save"),
								  Sub(d)
									  All(d).OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(".txt")).Text = path
									  All(d).OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
								  End Sub)
						   Run(panel, "LogSave_Click", Nothing, EventArgs.Empty)
					   End Sub
			save(file)
			Assert.EndsWith("Log one", IO.File.ReadAllText(file).Trim())
			Assert.Equal(file, app.Config.Locations.LastLogPath)
			' The failure is shown in a message box, and the remembered path stays.
			Answer(Function(m) All(m).OfType(Of Button)().Any(Function(b) b.Text = "OK"), Sub(m) All(m).OfType(Of Button)().First().PerformClick())
			' /proc does not accept new files on Linux, so the write fails.
			save("/proc/log.txt")
			Assert.Equal(file, app.Config.Locations.LastLogPath)
		End Using
		IO.File.Delete(file)
	End Sub

	<Fact>
	Public Sub LogCopyTakesSelectedRowsInGridOrderWithoutHiddenColumns()
		Dim app = NewApp()
		Using f As New Form, panel As New StretchEchoPanel
			f.Controls.Add(panel)
			f.Show()
			Application.DoEvents()
			panel.AppBase = app
			For Each s In {"one", "two", "three"}
				app.Echoing.Log.Echo(s)
			Next
			Dim grid = DirectCast(M(panel, "Log"), DataGridView)
			' The first column is hidden and rows are selected in reverse order. The copy must
			' still follow grid order and leave out the hidden column.
			grid.Columns(0).Visible = False
			grid.ClearSelection()
			grid.Rows(2).Selected = True
			grid.Rows(0).Selected = True
			Run(panel, "LogCopy_Click", Nothing, EventArgs.Empty)
			' Splitting on both CR and LF, with empty parts removed, accepts either line ending.
			Assert.Equal({"Log one", "Log three"}, Clipboard.GetText().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
		End Using
	End Sub

End Class
