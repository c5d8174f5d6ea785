' Main window: it takes an AppBase configuration, applies its saved window and splitter sizes,
' hands it to the child panels, and writes size changes back into it while the user resizes. Until
' Shown, a configuration passed in is only kept pending; Shown sets splitter minimums, then
' applies it, falling back to the default configuration path. Each Resize or SplitterMoved handler
' forwards to a UniqueEvents list that ApplyAppBase clears and refills, so recording is off while
' no configuration is attached and while sizes are being restored. Closing waits for the main task
' to stop and saves the configuration; the file menu imports or exports its exportable group as
' XML.
Imports Logic.FileSystem

Public Class AppDlg
    ''' <summary>
    ''' Forwarding lists for the Handles methods below; ApplyAppBase and the LogSplit handlers empty
    ''' or refill them to switch size recording off and on without detaching the designer events.
    ''' </summary>
    Private AppDlg_ResizeHandler As New Logic.UniqueEvents(Of EventArgs)()
    Private MainSplit_SplitterMovedHandler As New Logic.UniqueEvents(Of SplitterEventArgs)
    Private SampleSplitter_SplitterMovedHandler As New Logic.UniqueEvents(Of SplitterEventArgs)
    Private TreeSplitter_SplitterMovedHandler As New Logic.UniqueEvents(Of SplitterEventArgs)
    Private LogSplit_SplitterMovedHandler As New Logic.UniqueEvents(Of SplitterEventArgs)


    ''' <summary>
    ''' Set once in AppDlg_Shown; it decides whether the AppBase property reads and writes m_AppBase
    ''' or the pending m_FirstRegistedAppBase.
    ''' </summary>
    Private m_IsShown As Boolean = False
    Private m_AppBase As AppBase = Nothing
    Private m_FirstRegistedAppBase As AppBase = Nothing

    ''' <summary>
    ''' Before Shown, the value is only held in m_FirstRegistedAppBase and applied in
    ''' AppDlg_Shown. After that, assigning applies it at once, and Nothing is replaced by a
    ''' config loaded from the default configuration path.
    ''' </summary>
    Private Property AppBase() As AppBase
        Get
            Return IIf(m_IsShown, m_AppBase, m_FirstRegistedAppBase)
        End Get
        Set(ByVal value As AppBase)
            If m_IsShown Then
                If value Is Nothing Then
                    value = New AppBase(AppBase.Locations.ConfigurationPath)
                End If
                ApplyAppBase(value)
            Else
                m_FirstRegistedAppBase = value
            End If
        End Set
    End Property
    Private txtCtxMenuInsertTarget As System.Windows.Forms.TextBox = Nothing

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' A missing file leaves the pending value Nothing, which AppDlg_Shown then turns into a config
    ''' loaded from the default path; the parameterless constructor ends the same way.
    ''' </summary>
    Public Sub New(ByVal ConfigPath As Path)
        Me.New()
        If Not ConfigPath Is Nothing AndAlso ConfigPath.FileExists Then
            Me.AppBase = New AppBase(ConfigPath)
        Else
            Me.AppBase = Nothing
        End If
    End Sub
    Public Sub FileImport()
        Dim ofd As New OpenFileDialog()

        ' The later non-blank path wins, so the last exported path is preferred over the last
        ' imported one.
        For Each model In New Path() {AppBase.Config.ExportableGroup.LastImportedPath, AppBase.Config.ExportableGroup.LastExportedPath}
            If model IsNot Nothing AndAlso Not model.IsNullOrWhiteSpace Then
                ofd.FileName = model.ToString
            End If
        Next
        If String.IsNullOrWhiteSpace(ofd.FileName) Then
            ' The later existing folder wins, so the system drive root takes precedence over the
            ' config folder when it exists. The separator keeps GetDirectoryRoot from throwing where
            ' the System folder is empty (Mono), which gives the file system root there.
            For Each model In New Path() {AppBase.Config.Path.Parent, System.IO.Directory.GetDirectoryRoot(Environment.GetFolderPath(Environment.SpecialFolder.System) & System.IO.Path.DirectorySeparatorChar)}
                If model IsNot Nothing AndAlso model.DirectoryExists Then
                    ofd.InitialDirectory = model.ToString
                End If
            Next
        End If

        ofd.Filter = _
            "設定ファイル (*.xml)|*.xml|すべてのファイル (*.*)|*.*"
        ofd.FilterIndex = 0
        ofd.Title = "設定ファイルのインポート"
        ofd.RestoreDirectory = True
        ofd.CheckFileExists = True
        ofd.CheckPathExists = True

        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            AppBase.Config.ExportableGroup.ImportFromXml(ofd.FileName)
            ' Assigning the property to itself runs ApplyAppBase again, so the imported window
            ' sizes reach the form and the child panels at once.
            Me.AppBase = Me.AppBase
        End If
    End Sub
    Public Sub FileExport()
        Dim sfd As New SaveFileDialog()

        ' Reverse of FileImport's order: the later non-blank entry wins, so here the last imported
        ' path is preferred over the last exported one.
        For Each model In New Path() {AppBase.Config.ExportableGroup.LastExportedPath, AppBase.Config.ExportableGroup.LastImportedPath}
            If Not model Is Nothing AndAlso Not model.IsNullOrWhiteSpace Then
                sfd.FileName = model.ToString
            End If
        Next
        If String.IsNullOrWhiteSpace(sfd.FileName) Then
            For Each model In New Path() {AppBase.Config.Path.Parent, System.IO.Directory.GetDirectoryRoot(Environment.GetFolderPath(Environment.SpecialFolder.System) & System.IO.Path.DirectorySeparatorChar)}
                If Not model Is Nothing AndAlso model.DirectoryExists Then
                    sfd.InitialDirectory = model.ToString
                End If
            Next
        End If

        sfd.Filter = _
            "設定ファイル (*.xml)|*.xml|すべてのファイル (*.*)|*.*"
        sfd.FilterIndex = 0
        sfd.Title = "設定ファイルのエクスポート"
        sfd.RestoreDirectory = True
        sfd.OverwritePrompt = False
        sfd.CheckPathExists = True

        If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A False result is shown to the user as the config save error message.
            If Not AppBase.Config.ExportableGroup.ExportToXml(sfd.FileName) Then
                MsgBox(AppBase.ResultMessage(AppBase.RESULT.CONFIG_SAVE_ERR))
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing all five handler lists first means the Width, Height and SplitterDistance
    ''' assignments below, which raise Resize and SplitterMoved, record nothing; otherwise setting
    ''' Width would fire AppDlg_ResizeImpl and store the old Height over the saved one just before
    ''' it is read. The lists are refilled only for a non-Nothing value, so with Nothing, as on
    ''' Dispose, size changes are not recorded. m_AppBase is set last, so the getter returns the
    ''' previous configuration until the child panels have received the new one.
    ''' </summary>
    Private Sub ApplyAppBase(ByVal value As AppBase)
        AppDlg_ResizeHandler.Clear()
        MainSplit_SplitterMovedHandler.Clear()
        SampleSplitter_SplitterMovedHandler.Clear()
        TreeSplitter_SplitterMovedHandler.Clear()
        LogSplit_SplitterMovedHandler.Clear()
        If Not value Is Nothing Then
            ' A work folder that no longer exists is replaced by the user application data path
            ' before the panels receive the configuration.
            If Not value.Config.Locations.WorkFolder.Exists() Then
                value.Config.Locations.WorkFolder.Path = AppBase.ExecutingLocation.UserAppDataPath.ToString
            End If

            ' Only the Normal state entry is restored; Maximized sizes are written by the handlers
            ' but not applied here. Zero or negative values keep the designer layout.
            If value.Config.WindowSize.ContainsKey(FormWindowState.Normal) Then
                With value.Config.WindowSize(FormWindowState.Normal)
                    If 0 < .WndWidth Then Me.Width = .WndWidth
                    If 0 < .WndHeight Then Me.Height = .WndHeight
                    If 0 < .BaseSplitDistance Then Me.MainSplit.SplitterDistance = .BaseSplitDistance
                    If 0 < .SampleSplitDistance Then Me.SampleSplitter.SplitterDistance = .SampleSplitDistance
                    If 0 < .TreeSplitDistance Then Me.TreeSplitter.SplitterDistance = .TreeSplitDistance
                    ' The stored LogSplitDistance is the log panel's height, not a splitter
                    ' distance, so it is converted back here and clamped to Panel1MinSize. With
                    ' the designer layout, a LogSplit height of 351, the default splitter width of
                    ' 4 and a stored height of 140 give 351 - 4 - 140 = 207. Single-line mode uses
                    ' the 38 minimum instead, giving 309. A height never stored (zero) keeps the
                    ' designer layout, as for the distances above.
                    If 0 < .LogSplitDistance Or .IsLogSingleLineMode Then Me.LogSplit.SplitterDistance = Math.Max( _
                        Me.LogSplit.Panel1MinSize, _
                        Me.LogSplit.Height - Me.LogSplit.SplitterWidth - IIf(.IsLogSingleLineMode, Me.StretchEchoPanel1.MinimumSize.Height, .LogSplitDistance))

                End With
            End If
            AppDlg_ResizeHandler.Add(AddressOf AppDlg_ResizeImpl)
            MainSplit_SplitterMovedHandler.Add(AddressOf MainSplit_SplitterMovedImpl)
            SampleSplitter_SplitterMovedHandler.Add(AddressOf SampleSplitter_SplitterMovedImpl)
            TreeSplitter_SplitterMovedHandler.Add(AddressOf TreeSplitter_SplitterMovedImpl)
            LogSplit_SplitterMovedHandler.Add(AddressOf LogSplit_SplitterMovedImpl)
        End If

        TreeView1.AppBase = value
        Me.lstFile.AppBase = value
        CoverLoader1.AppBase = value
        ArchiveInfoPanel1.AppBase = value
        PresetPanel.AppBase = value
        StretchEchoPanel1.AppBase = value
        m_AppBase = value

    End Sub

    ''' <summary>
    ''' Off the UI thread it re-enters itself through Invoke, so the stop request and Close run on
    ''' the UI thread.
    ''' </summary>
    Private Sub WorkThreadPallingExit()
        If Me.InvokeRequired Then
            Me.Invoke(New Logic.Threading.SubDelegate(AddressOf WorkThreadPallingExit))
        Else
            AppBase.MainTask.StopRequest(True)
            Me.Close()
        End If
    End Sub
    Private Sub AppDlg_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        txtCtxMenuInsertTarget = Nothing
        ' Applying Nothing empties the handler lists and detaches the configuration from the child
        ' panels and from m_AppBase.
        ApplyAppBase(Nothing)
    End Sub

    Private Sub AppDlg_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While the main task is still running the close is cancelled; a user close first asks,
        ' and choosing Cancel returns before the stop request and before the config is saved.
        ' Other close reasons stop the task without asking. The form is disabled so no further
        ' input reaches it while the task stops.
        If Not AppBase.MainTask.IsWorkOut Then
            e.Cancel = True
            If e.CloseReason = CloseReason.UserClosing Then
                If MsgBox("実行中です。" & vbNewLine & "ただちに処理をキャンセルしてアプリケーションを終了しますか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                    Exit Sub
                End If
            End If
            AppBase.MainTask.StopRequest(False)
            Me.Enabled = False
        End If
        ' Reached on every close attempt not declined in the dialog, including those just
        ' cancelled because the task is still running.
        AppBase.Config.ExportToXml(Nothing)
    End Sub

    ''' <summary>
    ''' Only Normal and Maximized states are recorded, each into its own WindowSize entry, so a
    ''' minimized window does not overwrite the saved layout.
    ''' </summary>
    Private Sub MainSplit_SplitterMovedImpl(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        If WindowState = Windows.Forms.FormWindowState.Normal Or WindowState = Windows.Forms.FormWindowState.Maximized Then
            AppBase.Config.WindowSize(WindowState).BaseSplitDistance = MainSplit.SplitterDistance
        End If
    End Sub
    Private Sub MainSplit_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles MainSplit.SplitterMoved
        MainSplit_SplitterMovedHandler.Invoke(sender, e)
    End Sub

    Private Sub SampleSplitter_SplitterMovedImpl(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        If WindowState = Windows.Forms.FormWindowState.Normal Or WindowState = Windows.Forms.FormWindowState.Maximized Then
            AppBase.Config.WindowSize(WindowState).SampleSplitDistance = SampleSplitter.SplitterDistance
        End If
    End Sub
    Private Sub SampleSplitter_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SampleSplitter.SplitterMoved
        SampleSplitter_SplitterMovedHandler.Invoke(sender, e)
    End Sub

    Private Sub TreeSplitter_SplitterMovedImpl(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        If WindowState = Windows.Forms.FormWindowState.Normal Or WindowState = Windows.Forms.FormWindowState.Maximized Then
            AppBase.Config.WindowSize(WindowState).TreeSplitDistance = TreeSplitter.SplitterDistance
        End If
    End Sub
    Private Sub TreeSplitter_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles TreeSplitter.SplitterMoved
        TreeSplitter_SplitterMovedHandler.Invoke(sender, e)
    End Sub

    ''' <summary>
    ''' A log panel at least SingleLinePermitHeight above its minimum height is stored as the new
    ''' height and leaves single-line mode; a smaller one only sets single-line mode and keeps the
    ''' last stored height, so a double-click can later restore it. For example, with a minimum of
    ''' 38 and a permit height of 20, a 58-pixel panel is stored and a 50-pixel one is not.
    ''' </summary>
    Private Sub LogSplit_SplitterMovedImpl(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        If WindowState = Windows.Forms.FormWindowState.Normal Or WindowState = Windows.Forms.FormWindowState.Maximized Then
            If StretchEchoPanel1.SingleLinePermitHeight + StretchEchoPanel1.MinimumSize.Height <= StretchEchoPanel1.Height Then
                AppBase.Config.WindowSize(WindowState).LogSplitDistance = StretchEchoPanel1.Height
                AppBase.Config.WindowSize(WindowState).IsLogSingleLineMode = False

            Else
                AppBase.Config.WindowSize(WindowState).IsLogSingleLineMode = True
            End If
        End If
    End Sub
    Private Sub LogSplit_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LogSplit.MouseDoubleClick
        If WindowState = Windows.Forms.FormWindowState.Normal Or WindowState = Windows.Forms.FormWindowState.Maximized Then
            ' The handler is muted while the splitter is moved here, so the collapsed height is
            ' not recorded as the log height; Finally adds it back even when the move throws.
            LogSplit_SplitterMovedHandler.Remove(AddressOf LogSplit_SplitterMovedImpl)
            Try
                ' A panel at exactly its minimum height counts as collapsed and is reopened to the
                ' stored height; any other height collapses it. Math.Max keeps Panel1 at its
                ' minimum: with a 200-pixel LogSplit, splitter width 4 and a stored height of 190,
                ' 200 - 4 - 190 = 6 is raised to Panel1MinSize.
                If StretchEchoPanel1.Height = StretchEchoPanel1.MinimumSize.Height Then
                    LogSplit.SplitterDistance = Math.Max( _
                        LogSplit.Panel1MinSize, _
                        LogSplit.Height _
                        - LogSplit.SplitterWidth _
                        - AppBase.Config.WindowSize(WindowState).LogSplitDistance _
                    )
                    AppBase.Config.WindowSize(WindowState).IsLogSingleLineMode = False
                Else
                    LogSplit.SplitterDistance = Math.Max( _
                        LogSplit.Panel1MinSize, _
                        LogSplit.Height _
                        - LogSplit.SplitterWidth _
                        - StretchEchoPanel1.MinimumSize.Height _
                    )
                    AppBase.Config.WindowSize(WindowState).IsLogSingleLineMode = True
                End If
            Catch ex As Exception
                Throw
            Finally
                LogSplit_SplitterMovedHandler.Add(AddressOf LogSplit_SplitterMovedImpl)
            End Try
        End If
    End Sub

    Private Sub LogSplit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles LogSplit.Resize
        ' Height left for LogSplit below the main splitter. If the log panel, file list and
        ' splitter no longer fit, the log panel collapses to its minimum height: with a 600-pixel
        ' MainSplit, splitter width 4 and distance 250 the area is 346, so a 140-pixel log panel
        ' over a 207-pixel list (351 with the splitter) is collapsed.
        Dim workareaHeight As Integer = MainSplit.Size.Height - MainSplit.SplitterWidth - MainSplit.SplitterDistance
        If m_IsShown AndAlso workareaHeight < StretchEchoPanel1.Height + lstFile.Height + LogSplit.SplitterWidth Then
            LogSplit_SplitterMovedHandler.Remove(AddressOf LogSplit_SplitterMovedImpl)
            Try
                LogSplit.SuspendLayout()
                LogSplit.SplitterDistance = Math.Max( _
                    LogSplit.Panel1MinSize, _
                    LogSplit.Height _
                    - LogSplit.SplitterWidth _
                    - StretchEchoPanel1.MinimumSize.Height _
                )
                LogSplit.ResumeLayout()
            Catch ex As Exception
                Throw
            Finally
                ' Added back only when a configuration is attached, matching ApplyAppBase, which
                ' leaves the list empty for Nothing.
                If AppBase IsNot Nothing Then LogSplit_SplitterMovedHandler.Add(AddressOf LogSplit_SplitterMovedImpl)
            End Try
        End If

    End Sub
    Private Sub LogSplit_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles LogSplit.SplitterMoved
        LogSplit_SplitterMovedHandler.Invoke(sender, e)
    End Sub

    Private Sub AppDlg_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Minimum sizes come from the child controls' MinimumSize. MainSplit's lower panel must
        ' hold LogSplit's two minimum panels plus its splitter, so it cannot be dragged smaller
        ' than the log layout can shrink.
        TreeSplitter.Panel1MinSize = TreeView1.MinimumSize.Width
        LogSplit.Panel2MinSize = Me.StretchEchoPanel1.MinimumSize.Height
        MainSplit.Panel2MinSize = LogSplit.Panel1MinSize + LogSplit.Panel2MinSize + LogSplit.SplitterWidth

        ' m_IsShown must be set before assigning, otherwise the setter would only store the value
        ' as pending again instead of applying it.
        m_IsShown = True
        Me.AppBase = m_FirstRegistedAppBase
        m_FirstRegistedAppBase = Nothing
    End Sub

    ''' <summary>
    ''' Asks the main task to stop and writes a cancelling notice to the echo log.
    ''' </summary>
    Private Sub ExecCancelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.AppBase.MainTask.StopRequest(False)
        Me.AppBase.Echoing.Log.Echo("キャンセル中...", AppBase.AppendLogArgs.LogType.Log)
    End Sub

    Private Sub AppDlg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.Modifiers = Keys.None And e.KeyCode = Keys.Escape Then
        End If

    End Sub

    Private Sub AppDlg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        AppDlg_ResizeHandler.Invoke(sender, e)
    End Sub
    Private Sub AppDlg_ResizeImpl(ByVal sender As Object, ByVal e As EventArgs)
        If WindowState = Windows.Forms.FormWindowState.Normal Or WindowState = Windows.Forms.FormWindowState.Maximized Then
            ' The lock is taken on the AppBase instance, so code locking the same object sees
            ' width and height updated together.
            SyncLock AppBase
                With AppBase.Config.WindowSize(WindowState)
                    .WndWidth = Me.Width
                    .WndHeight = Me.Height
                End With
            End SyncLock
        End If
    End Sub

    ''' <summary>
    ''' Menu renderer with square corners whose color table ends the menu strip gradient on its
    ''' start color, so the strip is drawn as one flat color.
    ''' </summary>
    Public Class ToolStripCustomRenderer
        Inherits ToolStripProfessionalRenderer

        Public Sub New()
            MyBase.New(New ProColorTable)
            Me.RoundedEdges = False
        End Sub

        Private Class ProColorTable
            Inherits ProfessionalColorTable
            Public Overrides ReadOnly Property MenuStripGradientEnd() As System.Drawing.Color
                Get
                    Return Me.MenuStripGradientBegin
                End Get
            End Property
        End Class
    End Class

    Private Sub tabMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        ' Preset panel size events are enabled only while the settings tab is selected.
        PresetPanel.SizeEventEnable = tabMain.SelectedTab.Name = SettingTabPage.Name
    End Sub

End Class
