' A Windows Forms panel that lists the entries of the archive chosen elsewhere in the application
' and runs commands on them. Selection and removal notices arrive through the AppBase echo lists,
' and the panel subscribes to them when AppBase is assigned. Each selection notice rebuilds the
' grid rows and remembers the archive path. The toolbar buttons and the right-click presets read
' that path and the selected rows. They either start a process directly or pass the extracted
' entry bytes, or a list of entry paths, to a piped helper through a named memory-mapped file
' guarded by named mutexes.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Text

Public Class ArchiveInfoPanel
    Inherits UserControl
    Implements IAppBase

    Private m_AppBase As AppBase
    Private m_CurrentPath As String
    ''' <summary>
    ''' Collects the column-layout handlers. It only holds a handler while AppBase is set, so layout
    ''' events raised while the designer builds the grid, or while a saved layout is applied, write
    ''' nothing back to the config.
    ''' </summary>
    Private ColumnLayoutChanged As New Logic.UniqueEvents(Of DataGridViewColumnEventArgs)

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' One renderer instance is shared by both tool strips.
        Dim TS As New AppDlg.ToolStripCustomRenderer()
        ToolStrip1.Renderer = TS
        ToolStrip2.Renderer = TS

        With ArchiveName
            .Image = PELDERIA.AppBase.ShellIcon.GetSingletonInstance(PELDERIA.AppBase.ShellIcon.HANDLE.CANCEL)
        End With

        ' Column positions are looked up once by column name. Later code indexes cells by these
        ' numbers, which keep pointing to the right column when the user drags columns, because
        ' that changes DisplayIndex and not Index.
        idxColName = Me.Entries.Columns("ColName").Index
        idxColPath = Me.Entries.Columns("ColPath").Index
        idxColExtractSize = Me.Entries.Columns("ColExtractSize").Index
        idxColCompressedSize = Me.Entries.Columns("ColCompressedSize").Index
        idxColCompressionRatio = Me.Entries.Columns("ColCompressionRatio").Index
        idxColModifiedTime = Me.Entries.Columns("ColModifiedTime").Index
        idxColCRC = Me.Entries.Columns("ColCRC").Index

        DefaultOpenButton.Image = PELDERIA.AppBase.ShellIcon.GetSingletonInstance(PELDERIA.AppBase.ShellIcon.HANDLE.OPENAS_FILE)
        OpenAsImageButton.Image = PELDERIA.AppBase.ShellIcon.GetSingletonInstance(PELDERIA.AppBase.ShellIcon.HANDLE.OPENAS_IMG)
        OpenAsSoundButton.Image = PELDERIA.AppBase.ShellIcon.GetSingletonInstance(PELDERIA.AppBase.ShellIcon.HANDLE.OPENAS_SND)

    End Sub

    ''' <summary>
    ''' Rebuilds its items every time it opens, so the preset list always reflects the current
    ''' selection and the current AppBase presets.
    ''' </summary>
    Private Class EntryContextMenu
        Inherits ContextMenuStrip
        Private ParentPanel As ArchiveInfoPanel
        Public Sub New(ByVal ParentPanel As ArchiveInfoPanel)
            Me.ParentPanel = ParentPanel
        End Sub
        Protected Overrides Sub OnOpening(ByVal e As System.ComponentModel.CancelEventArgs)
            e.Cancel = False
            Me.Items.Clear()

            Me.Items.Add(New ArchiveReloadMenuItem("最新の情報に更新する"))
            Me.Items.Add(New ToolStripSeparator())
            ' A preset is offered only if it has a command and the selection yields at least one
            ' qualifying entry. A preset that is not multi-select also needs exactly one
            ' qualifying entry, so selecting two PNG files hides single-select presets.
            If 0 < ParentPanel.Entries.SelectedRows.Count And ParentPanel.AppBase IsNot Nothing AndAlso 0 < ParentPanel.AppBase.EntryTaskPresets.Count Then
                For Each elemPreset As AppBase.EntryTaskPreset In ParentPanel.AppBase.EntryTaskPresets
                    If Not String.IsNullOrWhiteSpace(elemPreset.EntryTaskCommand) Then
                        Dim CommandList As ReadOnlyCollection(Of String) = ParentPanel.GetSelectedEntryItems(elemPreset.Name)
                        If CommandList IsNot Nothing AndAlso 0 < CommandList.Count AndAlso (elemPreset.IsMultiSelect Or CommandList.Count = 1) Then
                            Me.Items.Add(New Item(elemPreset.Name))
                        End If
                    End If
                Next
            End If
            ' The reload item and the separator are always present. A count of two or less
            ' therefore means no preset was added, and a disabled placeholder line is shown
            ' instead.
            If Me.Items.Count <= 2 Then
                Dim DummyMenuItem As New ToolStripMenuItem("対応する有効なエントリー操作コマンドが登録されていません")
                Me.Items.Add(DummyMenuItem)
                DummyMenuItem.Enabled = False
            End If

            MyBase.OnOpening(e)
        End Sub

        Private Class ArchiveReloadMenuItem
            Inherits ToolStripMenuItem

            Public Sub New(ByVal Name As String)
                MyBase.New(Name)
            End Sub
            ''' <summary>
            ''' Reaches the panel through the menu that owns this item. It yields Nothing when the
            ''' item is not hosted by an EntryContextMenu.
            ''' </summary>
            Private ReadOnly Property ParentPanel() As ArchiveInfoPanel
                Get
                    Dim CMS As EntryContextMenu = TryCast(Me.Owner, EntryContextMenu)
                    If Not CMS Is Nothing Then
                        Return CMS.ParentPanel
                    Else
                        Return Nothing
                    End If
                End Get
            End Property

            Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
                MyBase.OnClick(e)
                If ParentPanel IsNot Nothing Then
                    With ParentPanel
                        If .AppBase Is Nothing Then
                            Return
                        End If
                        If Not File.Exists(.CurrentPath) Then
                            Return
                        End If
                        ' Asks the main task to enumerate the current archive again. This happens
                        ' only when a panel, an AppBase and an existing archive file are all
                        ' present.
                        .AppBase.MainTask.EnumEntry(.CurrentPath)
                    End With
                End If
            End Sub
        End Class

        Private Class Item
            Inherits ToolStripMenuItem
            Public Sub New(ByVal Name As String)
                MyBase.New(Name)
                ' The preset name is stored in Name, because the click handler passes Name back to
                ' the panel to look the preset up again.
                Me.Name = Name
            End Sub
            Private ReadOnly Property ParentPanel() As ArchiveInfoPanel
                Get
                    Dim CMS As EntryContextMenu = TryCast(Me.Owner, EntryContextMenu)
                    If Not CMS Is Nothing Then
                        Return CMS.ParentPanel
                    Else
                        Return Nothing
                    End If
                End Get
            End Property
            Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
                MyBase.OnClick(e)
                If ParentPanel IsNot Nothing Then
                    With ParentPanel
                        .EntryContext_Click(Me.Name)
                    End With
                End If
            End Sub
        End Class
    End Class

    Private ReadOnly idxColName As Integer
    Private ReadOnly idxColPath As Integer
    Private ReadOnly idxColExtractSize As Integer
    Private ReadOnly idxColCompressedSize As Integer
    Private ReadOnly idxColCompressionRatio As Integer
    Private ReadOnly idxColCreatedTime As Integer
    Private ReadOnly idxColModifiedTime As Integer
    Private ReadOnly idxColCRC As Integer

    ''' <summary>
    ''' The setter first unsubscribes from the old AppBase and then subscribes to the new one, so
    ''' replacing it never leaves duplicate or stale handlers. Setting Nothing leaves the grid with
    ''' no context menu and no layout saving.
    ''' </summary>
    Public Property AppBase() As AppBase Implements IAppBase.AppBase
        Get
            Return m_AppBase
        End Get
        Set(ByVal value As AppBase)
            If Not m_AppBase Is Nothing Then
                m_AppBase.Echoing.ArchiveItemSelected.Remove(AddressOf ArchiveItemSelected)
                m_AppBase.Echoing.ArchiveItemRemoved.Remove(AddressOf ArchiveItemRemoved)
            End If
            m_AppBase = value
            Me.Entries.ContextMenuStrip = Nothing
            Me.ColumnLayoutChanged.Clear()

            If m_AppBase Is Nothing Then
                Return
            End If
            ' The saved column layout is applied before the layout handler is added back, so
            ' applying it does not immediately write the same layout back through Present.
            m_AppBase.Config.EntryListColumnInf.Apply(Me.Entries)
            m_AppBase.Echoing.ArchiveItemSelected.Add(AddressOf ArchiveItemSelected)
            m_AppBase.Echoing.ArchiveItemRemoved.Add(AddressOf ArchiveItemRemoved)

            ' The entry menu is wrapped in the column-visibility menu, so one right-click menu
            ' offers both column toggles and entry commands.
            Me.Entries.ContextMenuStrip = New Logic.DataGridViewUtility.ColumnVisibleControlMenu(Nothing, m_AppBase.Config.EntryListColumnInf, New EntryContextMenu(Me), Nothing)
            Me.ColumnLayoutChanged.Add(AddressOf Entries_ColumnLayoutChangedImpl)
        End Set
    End Property
    Public ReadOnly Property CurrentPath() As String
        Get
            Return m_CurrentPath
        End Get
    End Property

    ''' <summary>
    ''' Clears the grid only when the removed archive is the one being shown. If no archive is
    ''' shown, CurrentPath is Nothing and Equals returns False.
    ''' </summary>
    Private Sub ArchiveItemRemoved(ByVal e As AppBase.ArchiveItemRemovedArgs)
        If e.Path.Equals(CurrentPath) Then
            Entries_Clear()
        End If
    End Sub
    Private Sub Entries_Clear()
        m_CurrentPath = Nothing
        With ArchiveName
            .Text = Nothing
            .Image = PELDERIA.AppBase.ShellIcon.GetSingletonInstance(PELDERIA.AppBase.ShellIcon.HANDLE.CANCEL)
        End With
        Me.Entries.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Echoes may come from a worker thread. Invoke re-enters this method synchronously on the UI
    ''' thread before any control is touched.
    ''' </summary>
    Private Sub ArchiveItemSelected(ByVal e As AppBase.ArchiveItemSelectedArgs)
        If Me.InvokeRequired Then
            Invoke(New Logic.Echoes(Of AppBase.ArchiveItemSelectedArgs).Handler(AddressOf ArchiveItemSelected), New Object() {e})
        Else
            Entries_Clear()
            m_CurrentPath = e.Path
            With ArchiveName
                .Text = New Logic.FileSystem.Path(e.Path).Name.ToString
                .Image = Logic.FileSystem.GetSystemIcon(e.Path)
                If .Image Is Nothing Then
                    .Image = PELDERIA.AppBase.ShellIcon.GetSingletonInstance(PELDERIA.AppBase.ShellIcon.HANDLE.CANCEL)
                End If
            End With

            ' Rows are pre-sized to the entry count and then trimmed to the number actually
            ' filled. Entries whose path has no extension are skipped. For example, 3 entries with
            ' one extensionless path fill 2 rows, and ReDim shrinks the array to length 2. If
            ' every entry is skipped, idxRow is 0 and ReDim to -1 gives an empty array.
            If e.GetEntries IsNot Nothing AndAlso 0 < e.GetEntries.Length Then
                ' One value buffer is reused for every row. Columns that are never assigned here
                ' stay Nothing.
                Dim Values(Me.Entries.ColumnCount - 1) As Object
                Dim Rows(e.GetEntries.Length - 1) As DataGridViewRow
                Dim idxRow As Integer = 0
                For Each elemInfo As PELDERIA.AppBase.Archive.EntryInfo In e.GetEntries
                    If System.IO.Path.HasExtension(elemInfo.EntryPath) Then
                        Rows(idxRow) = New DataGridViewRow
                        Values(idxColName) = New Logic.FileSystem.Path(elemInfo.EntryPath).Name.ToString()
                        Values(idxColPath) = elemInfo.EntryPath
                        Values(idxColCompressedSize) = elemInfo.CompressedSize
                        Values(idxColCompressionRatio) = elemInfo.CompressionRatio
                        Values(idxColCRC) = elemInfo.CrcHex8
                        Values(idxColExtractSize) = elemInfo.ExtractSize
                        Values(idxColModifiedTime) = elemInfo.ModifiedTime
                        Rows(idxRow).CreateCells(Me.Entries, Values)
                        Rows(idxRow).Height = Entries.RowTemplate.Height
                        idxRow += 1
                    End If
                Next
                ReDim Preserve Rows(idxRow - 1)
                Me.Entries.Rows.AddRange(Rows)
            End If
        End If
    End Sub
    Private Sub Entries_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Entries.CellMouseDoubleClick
        ' Requires exactly one selected row. It publishes the archive path together with that
        ' row's entry path.
        If Me.Entries.SelectedRows.Count = 1 AndAlso 0 <= Me.Entries.SelectedRows(0).Index Then
            Me.AppBase.Echoing.ArchiveItemEntrySelected.Echo(Me.CurrentPath, Me.Entries.SelectedRows(0).Cells(idxColPath).Value.ToString)
        End If
    End Sub
    Private Sub Entries_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Entries.CellPainting
        ' The focus rectangle is removed from every cell's paint parts.
        Dim PartsLess As DataGridViewPaintParts = e.PaintParts And Not DataGridViewPaintParts.Focus
        If 0 <= e.RowIndex Then
            Try
                Select Case e.ColumnIndex
                    Case idxColName
                        ' The name column paints its own background first, using the selection
                        ' colour only when selection background is among the parts. It then draws
                        ' the entry's system icon 2 pixels from the left, centred vertically: a
                        ' 16-pixel icon in a 22-pixel cell sits 3 pixels down. Finally it paints
                        ' the remaining parts without the background, so the icon is not painted
                        ' over.
                        e.PaintBackground(e.ClipBounds, (PartsLess And DataGridViewPaintParts.SelectionBackground) = DataGridViewPaintParts.SelectionBackground)

                        Dim Sfpath As String = Entries.Item(idxColPath, e.RowIndex).Value.ToString

                        If Not String.IsNullOrWhiteSpace(Sfpath) Then
                            Dim Icon As Bitmap = Logic.FileSystem.GetSystemIcon(Sfpath)
                            If Icon IsNot Nothing Then e.Graphics.DrawImage(Icon, e.CellBounds.X + 2, e.CellBounds.Y + CInt(Fix((e.CellBounds.Height - Icon.Height) / 2)), Icon.Width, Icon.Height)
                        End If

                        PartsLess = PartsLess And Not DataGridViewPaintParts.Background
                        e.Paint(e.CellBounds, PartsLess)
                        e.Handled = True
                    Case Else
                        e.Paint(e.CellBounds, PartsLess)
                        e.Handled = True

                End Select
            Catch ex As Exception
                Throw
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Both reordering and resizing a column go through the handler list, so the layout is saved
    ''' only while an AppBase is attached.
    ''' </summary>
    Private Sub Entries_ColumnLayoutChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Entries.ColumnDisplayIndexChanged, Entries.ColumnWidthChanged
        Me.ColumnLayoutChanged.Invoke(sender, e)
    End Sub
    Private Sub Entries_ColumnLayoutChangedImpl(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        Me.AppBase.Config.EntryListColumnInf.Present(Me.Entries)
    End Sub
    Private Sub Entries_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Entries.Disposed
        Me.ColumnLayoutChanged.Clear()
    End Sub
    ''' <summary>
    ''' Opens the archive file itself with its shell association, not the selected entry.
    ''' </summary>
    Private Sub DefaultOpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultOpenButton.Click
        If IO.File.Exists(Me.CurrentPath) Then
            Try
                Process.Start(Me.CurrentPath)
            Catch ex As Exception
                Throw
            End Try
        End If
    End Sub
    Private Sub OpenAsImageButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenAsImageButton.Click
        If IO.File.Exists(Me.CurrentPath) And Me.AppBase IsNot Nothing Then
            ' The command template receives the archive path and, only when exactly one row is
            ' selected, that row's entry path. With zero or several rows selected, EntryPath is
            ' left unset.
            Dim CmdBase As New CommandInfo(Me.AppBase)
            CmdBase.ArcPath = Me.CurrentPath
            If Me.Entries.SelectedRows.Count = 1 Then
                CmdBase.EntryPath = CStr(Me.Entries(idxColPath, Me.Entries.SelectedRows(0).Index).Value)
            End If
            Dim Result As CommandInfo.ParseResult = CmdBase.Parse(Me.AppBase.Config.OpenCmdAsImage)

            If Not String.IsNullOrWhiteSpace(Result.Result.Process) Then
                Try
                    Process.Start(Result.Result.Process, Result.Result.Arguments)
                Catch ex As Exception
                    MsgBox("Process Start Failed!")
                End Try
            End If
        End If
    End Sub
    Private Sub OpenAsSoundButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenAsSoundButton.Click
        If IO.File.Exists(Me.CurrentPath) And Me.AppBase IsNot Nothing Then
            Dim CmdBase As New CommandInfo(Me.AppBase)
            CmdBase.ArcPath = Me.CurrentPath
            If Me.Entries.SelectedRows.Count = 1 Then
                CmdBase.EntryPath = CStr(Me.Entries(idxColPath, Me.Entries.SelectedRows(0).Index).Value)
            End If
            Dim Result As CommandInfo.ParseResult = CmdBase.Parse(Me.AppBase.Config.OpenCmdAsSound)

            If Not String.IsNullOrWhiteSpace(Result.Result.Process) Then
                Try
                    Process.Start(Result.Result.Process, Result.Result.Arguments)
                Catch ex As Exception
                    MsgBox("Process Start Failed!")
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when the preconditions fail: no name, no AppBase, no selection, a missing
    ''' archive or an unknown preset. Otherwise it returns a possibly empty, sorted list. A row is
    ''' dropped if its path is missing or has no extension, if a non-empty positive list lacks the
    ''' extension, or if a non-empty negative list contains it. GetExtension keeps the dot, so
    ''' "dir/a.png" is tested as ".png".
    ''' </summary>
    Private Function GetSelectedEntryItems(ByVal PresetName As String) As ReadOnlyCollection(Of String)
        If String.IsNullOrWhiteSpace(PresetName) Or Me.AppBase Is Nothing Or 0 >= Me.Entries.SelectedRows.Count Or Not IO.File.Exists(Me.CurrentPath) Then
            Return Nothing
        End If
        Dim PresetData As AppBase.EntryTaskPreset = Me.AppBase.EntryTaskPresets(PresetName)
        If PresetData Is Nothing Then
            Return Nothing
        End If
        Dim QualifiedList As New List(Of String)
        Dim Ext As String
        For Each Row As DataGridViewRow In Me.Entries.SelectedRows
            If Me.Entries.Item(idxColPath, Row.Index).Value Is Nothing Then
                Continue For
            End If
            Ext = IO.Path.GetExtension(Me.Entries.Item(idxColPath, Row.Index).Value.ToString)
            If String.IsNullOrWhiteSpace(Ext) Then
                Continue For
            End If

            If PresetData.PositiveExtentionList IsNot Nothing AndAlso
               (0 < PresetData.PositiveExtentionList.Count And Not PresetData.PositiveExtentionList.Contains(Ext)) Then
                Continue For
            End If

            If PresetData.NegativeExtentionList IsNot Nothing AndAlso
                (0 < PresetData.NegativeExtentionList.Count And PresetData.NegativeExtentionList.Contains(Ext)) Then
                Continue For
            End If

            QualifiedList.Add(Me.Entries.Item(idxColPath, Row.Index).Value.ToString)
        Next
        If 0 < QualifiedList.Count Then
            ' Sorting fixes which path becomes SelectedList(0), the only path given to the command
            ' template below.
            QualifiedList.Sort()
        End If
        Return QualifiedList.AsReadOnly()
    End Function
    ''' <summary>
    ''' Runs a preset on the selected entries. It either starts the parsed command directly, or, for
    ''' pipe presets, launches it behind cmd with the helper feeding its standard input from the
    ''' shared map.
    ''' </summary>
    Private Sub EntryContext_Click(ByVal PresetName As String)

        Dim PresetData As AppBase.EntryTaskPreset = Me.AppBase.EntryTaskPresets(PresetName)
        Dim SelectedList As ReadOnlyCollection(Of String) = GetSelectedEntryItems(PresetName)
        If Me.AppBase Is Nothing Or PresetData Is Nothing Or SelectedList Is Nothing Then
            Return
        End If
        If SelectedList.Count <= 0 Then
            Return
        End If
        If Not PresetData.IsMultiSelect Then
            If Not SelectedList.Count = 1 Then
                Return
            End If
        End If
        Dim mProc As New Process()

        Dim AvailableCommand As New CommandInfo(Me.AppBase)
        AvailableCommand.ArcPath = Me.CurrentPath
        AvailableCommand.EntryPath = SelectedList(0)
        Dim CmdResult As CommandInfo.ParseResult = AvailableCommand.Parse(PresetData.EntryTaskCommand)

        mProc.StartInfo.UseShellExecute = True
        ' The working directory is the application's own folder. In pipe mode this lets cmd find
        ' the helper executable by name alone.
        mProc.StartInfo.WorkingDirectory = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly.Location)

        Dim mmfSharePack As MemoryMappedFile = Nothing

        ' Direct launch: the window is shown or hidden according to the parsed command. The
        ' Process object is disposed right after Start, which only releases this side's handle.
        If Not PresetData.IsPipeToStdIn Then
            mProc.StartInfo.CreateNoWindow = Not CmdResult.IsCreateWindow
            mProc.StartInfo.WindowStyle = IIf(CmdResult.IsCreateWindow, ProcessWindowStyle.Normal, ProcessWindowStyle.Hidden)
            mProc.StartInfo.FileName = CmdResult.Result.Process
            mProc.StartInfo.Arguments = CmdResult.Result.Arguments
            If String.IsNullOrWhiteSpace(mProc.StartInfo.FileName) Then
                Me.AppBase.Echoing.Log.Echo("ArchiveEntry Command Error On Calling : process name is empty", AppBase.AppendLogArgs.LogType.Log)
                Return
            End If
            mProc.Start()
            mProc.Dispose()

        Else
            ' Pipe launch: the cmd window is never suppressed, only minimised when the command
            ' asks for no window.
            mProc.StartInfo.CreateNoWindow = False
            mProc.StartInfo.WindowStyle = IIf(CmdResult.IsCreateWindow, ProcessWindowStyle.Normal, ProcessWindowStyle.Minimized)

            If String.IsNullOrWhiteSpace(PresetData.EntryTaskCommand) Then
                Me.AppBase.Echoing.Log.Echo("ArchiveEntry Command Error On Calling : process name is empty", AppBase.AppendLogArgs.LogType.Log)
                Return
            End If

            ' The mutexes and the map are declared outside the Try, so Finally can release
            ' whatever was created before a failure.
            Dim mutSendCompleteFlag As System.Threading.Mutex = Nothing
            Dim mutReceiveCheckFlag As System.Threading.Mutex = Nothing
            Try
                Dim Mode As AppBase.PipeStarter.Mode
                ' Binary mode applies only to a single-select preset with one entry. A
                ' multi-select preset always sends the path list, even for a single entry.
                If Not PresetData.IsMultiSelect And SelectedList.Count = 1 Then
                    Mode = PELDERIA.AppBase.PipeStarter.Mode.SizedBinary
                    Dim ArchCompSetting As PELDERIA.AppBase.ArchiveOptionConfig = Me.AppBase.DefaultCompressSetting(Logic.FileSystem.GetPathExtention(Me.CurrentPath))
                    If Not ArchCompSetting Is Nothing Then
                        Dim Proc As AppBase.ArchiveProcess = ArchCompSetting.CreateProcess(Me.AppBase, Nothing)
                        Dim pstr As MemoryStream = Nothing
                        ' pstr is read after a successful Extract, so Extract must supply the
                        ' extracted stream.
                        If Proc.Extract(pstr, SelectedList(0), CurrentPath) <> AppBase.RESULT.OK Then
                            Throw New ApplicationException("Archive Extract Error")
                        Else
                            ' The length header is a 4-byte Int32, so entries over 2,147,483,647
                            ' bytes are rejected. A 1,000-byte entry gives a 1,004-byte map: the
                            ' length in the first 4 bytes, then the data.
                            If Int32.MaxValue < pstr.Length Then
                                Throw New ApplicationException(String.Format("Entry file size error: {0} byte", pstr.Length))
                            Else
                                pstr.Position = 0
                                Dim FormerHeader As Byte() = BitConverter.GetBytes(CType(pstr.Length, Int32))
                                mmfSharePack = MemoryMappedFile.CreateNew(PELDERIA.AppBase.PipeStarter.SharingMemoryMappedFile.MapName, FormerHeader.Length + pstr.Length)
                                Using nstr As MemoryMappedViewStream = mmfSharePack.CreateViewStream
                                    nstr.Write(FormerHeader, 0, FormerHeader.Length)
                                    pstr.CopyTo(nstr)
                                End Using
                            End If
                        End If
                    End If
                Else
                    Mode = PELDERIA.AppBase.PipeStarter.Mode.UnicodeTextList
                    Dim ListPath As String = Nothing
                    Dim sb As New Text.StringBuilder
                    For Each elemPath As String In SelectedList
                        ' Each path is followed by a NUL and a line break. "a.txt" becomes 8
                        ' UTF-16 characters, or 16 bytes, which is the size given to the map.
                        sb.AppendLine(elemPath & vbNullChar)
                    Next
                    ListPath = sb.ToString
                    sb = Nothing
                    mmfSharePack = MemoryMappedFile.CreateNew(PELDERIA.AppBase.PipeStarter.SharingMemoryMappedFile.MapName,
                                                              Encoding.Unicode.GetBytes(ListPath).Length)
                    Using mmfs As MemoryMappedViewStream = mmfSharePack.CreateViewStream
                        ' No byte-order mark, so the text fills the map exactly as sized.
                        Using sw As New StreamWriter(mmfs, New UnicodeEncoding(False, False))
                            sw.Write(ListPath)
                        End Using
                    End Using
                End If

                mProc.StartInfo.FileName = "cmd"
                ' /U makes cmd emit Unicode to pipes. /K keeps the prompt open when the command
                ' asks for it, and /C closes it after the run. The mode code tells the helper
                ' which layout to read from the map, and the pipe sends its output to the parsed
                ' command.
                mProc.StartInfo.Arguments = String.Format("/U /{0} Hameln.exe {1}{2}|{3}",
                                                          IIf(CmdResult.IsStayPrompt, "K", "C"),
                                                          "-"c,
                                                          PELDERIA.AppBase.PipeStarter.ModeArgumentParameterSet(Mode).Code,
                                                          CmdResult.Result.Cmd)

                mProc.Start()

                ' Polls every 10 units, with no time limit, until the reader creates its
                ' completion mutex. It stops early if cmd has already exited.
                mutSendCompleteFlag = Logic.Threading.PallingWaitMutexExist(PELDERIA.AppBase.PipeStarter.SharingMemoryMappedFile.ReadCompleteFlagName, 10, -1,
                                                            Function() mProc.HasExited)

                ' Handshake: this side takes the catch flag, waits until the reader releases its
                ' completion mutex, and then releases the catch flag. This keeps the map open
                ' until the reader has finished. The map is created non-persisted, so it vanishes
                ' once its last handle is disposed in Finally.
                If Not mutSendCompleteFlag Is Nothing Then
                    mutReceiveCheckFlag = Logic.Threading.CreateOrWaitMutex(PELDERIA.AppBase.PipeStarter.SharingMemoryMappedFile.ReadCompleteCatchFlagName, -1)
                    mutSendCompleteFlag.WaitOne()
                    mutSendCompleteFlag.ReleaseMutex()
                    mutSendCompleteFlag.Dispose()
                    mutSendCompleteFlag = Nothing
                    mutReceiveCheckFlag.ReleaseMutex()
                    mutReceiveCheckFlag.Dispose()
                    mutReceiveCheckFlag = Nothing
                End If

            Catch ex As Exception
                ' Rethrow keeps the original stack. Finally still disposes the mutexes, the map
                ' and the process.
                Throw
            Finally
                If Not mutSendCompleteFlag Is Nothing Then
                    mutSendCompleteFlag.Dispose()
                End If
                If Not mutReceiveCheckFlag Is Nothing Then
                    mutReceiveCheckFlag.Dispose()
                End If
                If Not mmfSharePack Is Nothing Then
                    mmfSharePack.Dispose()
                End If
                mProc.Dispose()
            End Try

        End If
    End Sub
    Private Sub ArchiveInfoPanel_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Clearing AppBase runs the setter, which unsubscribes this panel from the echo lists and
        ' clears the layout handlers.
        Me.AppBase = Nothing
    End Sub
    Private Sub Entries_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Entries.Enter
        ' Selected rows use the highlight colours while the grid has focus and the neutral control
        ' colours after it loses focus (see Entries_Leave).
        Me.Entries.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText
        Me.Entries.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight
    End Sub

    Private Sub Entries_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Entries.Leave
        Me.Entries.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
        Me.Entries.DefaultCellStyle.SelectionBackColor = SystemColors.Control
    End Sub
End Class
