''' <summary>
''' Displays and edits an AppBase's settings: the Rar executable path, work folder, default
''' compression setting and the image and sound open commands. Assigning AppBase fills the fields,
''' and each field's Validated handler or dialog result writes back to the config. Every write-back
''' handler except the compression dialog exits while AppBase is Nothing, so a detached panel
''' changes nothing. Hiding the panel detaches it and clears the fields, so AppBase must be assigned
''' again each time it is shown. ReadOnly locks text boxes and disables their buttons without
''' touching AppBase.
''' </summary>
Public Class ConfigRootPanel
    Implements IAppBase, IReadOnly

    Public Property AppBase As AppBase Implements IAppBase.AppBase
        Get
            Return m_AppBase
        End Get
        Set(value As AppBase)
            ' m_AppBase stays Nothing while the fields are filled, so any handler that runs
            ' meanwhile exits without writing to the config; the value is stored at the end even
            ' when the controls are skipped.
            m_AppBase = Nothing
            If ((Me.IsDisposed = False) And (Me.Disposing = False)) Then
                If value Is Nothing Then
                    RarExePath.Text = Nothing
                    WorkFolder.Text = Nothing
                    DefaultConfigSetting.Text = Nothing
                    OpenImageCmd.Text = Nothing
                    OpenSoundCmd.Text = Nothing
                Else
                    ' The Rar path is a shared setting read from RarOptionConfig, not from the
                    ' assigned value.
                    RarExePath.Text = Global.LANVIREL.PELDERIA.AppBase.Archive.RarOptionConfig.RarPath
                    WorkFolder.Text = value.Config.Locations.WorkFolder.Path.ToString()
                    DefaultConfigSetting.Text = value.DefaultCompressSetting.SelectedExt.TextInformation()
                    OpenImageCmd.Text = value.Config.OpenCmdAsImage
                    OpenSoundCmd.Text = value.Config.OpenCmdAsSound
                End If
            End If
            m_AppBase = value
        End Set
    End Property
    Private m_AppBase As AppBase

    <System.ComponentModel.DefaultValueAttribute(False)> _
    Public Property [ReadOnly] As Boolean Implements IReadOnly.[ReadOnly]
        Get
            Return m_ReadOnly
        End Get
        Set(value As Boolean)
            m_ReadOnly = value
            RarExePath.ReadOnly = m_ReadOnly
            RarExePathOpenButton.Enabled = (Not m_ReadOnly)
            WorkFolder.ReadOnly = m_ReadOnly
            WorkFolderOpenButton.Enabled = (Not m_ReadOnly)
            DefaultCompressSettingButton.Enabled = (Not m_ReadOnly)
            OpenImageCmd.ReadOnly = m_ReadOnly
            OpenImageCmdInsertContextButton.Enabled = (Not m_ReadOnly)
            OpenSoundCmd.ReadOnly = m_ReadOnly
            OpenSoundCmdInsertContextButton.Enabled = (Not m_ReadOnly)
        End Set
    End Property
    Private m_ReadOnly As Boolean = False

    Protected Overrides Sub OnVisibleChanged(e As System.EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Clearing on hide detaches the config, so edits made while hidden are not written back.
        If (Me.Visible = False) Then
            Me.AppBase = Nothing
        End If
    End Sub

    Private Sub RarExePathOpenButton_Click(sender As System.Object, e As System.EventArgs) Handles RarExePathOpenButton.Click
        Dim RarOpen As New OpenFileDialog
        RarOpen.FileName = "Rar.exe"
        If String.IsNullOrWhiteSpace(RarExePath.Text) Then
            RarOpen.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        Else
            ' GetDirectoryName can throw on a malformed path; in that case the dialog falls back
            ' to Program Files, as it does for a blank field.
            Try
                RarOpen.InitialDirectory = IO.Path.GetDirectoryName(RarExePath.Text)
            Catch ex As Exception
                RarOpen.InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
            End Try
        End If
        RarOpen.Filter = "実行ファイル (*.exe)|*.exe|すべてのファイル (*.*)|*.*"
        RarOpen.FilterIndex = 0
        RarOpen.Title = "Rar.exeを選択してください"
        RarOpen.RestoreDirectory = True
        RarOpen.CheckFileExists = True
        RarOpen.CheckPathExists = True
        If RarOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
            RarExePath.Text = RarOpen.FileName
            ' Setting Text from code does not raise Validated, so the handler is called directly
            ' to store the chosen path.
            RarExePath_Validated(Nothing, Nothing)
        End If
    End Sub

    Private Sub WorkFolderOpenButton_Click(sender As System.Object, e As System.EventArgs) Handles WorkFolderOpenButton.Click
        Dim WorkOpen As New FolderBrowserDialog
        WorkOpen.Description = "作業フォルダを指定してください"
        If WorkOpen.ShowDialog() = DialogResult.OK Then
            WorkFolder.Text = WorkOpen.SelectedPath
            ' Called directly for the same reason as the Rar path, so a browsed folder still goes
            ' through the create or confirm prompts.
            WorkFolder_Validated(Nothing, Nothing)
        End If
    End Sub

    Private Sub WorkFolder_Validated(sender As System.Object, e As System.EventArgs) Handles WorkFolder.Validated
        If Me.AppBase Is Nothing Then Exit Sub
        Dim path As New Logic.FileSystem.Path(WorkFolder.Text)
        ' A result of zero from CompareTo means the text names the stored folder, so nothing is
        ' asked or changed.
        If path.CompareTo(Me.AppBase.Config.Locations.WorkFolder.Path) <> 0 Then
            ' A missing folder is only stored once it has been created; an existing one is stored
            ' only after the user confirms.
            If Not System.IO.Directory.Exists(WorkFolder.Text) Then
                If MsgBox("フォルダを作成しますか？" & vbCrLf & WorkFolder.Text, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                    Try
                        System.IO.Directory.CreateDirectory(WorkFolder.Text)
                        Me.AppBase.Config.Locations.WorkFolder.Path = WorkFolder.Text
                    Catch ex As Exception
                        MsgBox("フォルダの作成に失敗しました。")
                        ' On failure the stored work folder is kept, as on Cancel.
                    End Try
                End If
            Else
                If MsgBox("作業フォルダの変更を適用しますか？", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                    Me.AppBase.Config.Locations.WorkFolder.Path = WorkFolder.Text
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the text as is, with no check of its content.
    ''' </summary>
    Private Sub OpenImageCmd_Validated(sender As System.Object, e As System.EventArgs) Handles OpenImageCmd.Validated
        If (Me.AppBase Is Nothing) Then Exit Sub
        Me.AppBase.Config.OpenCmdAsImage = OpenImageCmd.Text
    End Sub

    Private Sub OpenSoundCmd_Validated(sender As System.Object, e As System.EventArgs) Handles OpenSoundCmd.Validated
        If (Me.AppBase Is Nothing) Then Exit Sub
        Me.AppBase.Config.OpenCmdAsSound = OpenSoundCmd.Text
    End Sub

    Private Sub RarExePath_Validated(sender As System.Object, e As System.EventArgs) Handles RarExePath.Validated
        If (Me.AppBase Is Nothing) Then Exit Sub
        ' Writes to the shared RarOptionConfig setting rather than to this AppBase's config,
        ' though a detached panel still skips it.
        Global.LANVIREL.PELDERIA.AppBase.Archive.RarOptionConfig.RarPath = RarExePath.Text
    End Sub

    Private Sub DefaultCompressSettingButton_Click(sender As System.Object, e As System.EventArgs) Handles DefaultCompressSettingButton.Click
        Dim csd As New ExtConfigDialog()
        csd.Text = "Default Compress Settings"
        ' The dialog edits the value read from AppBase.DefaultCompressSetting, and on OK its
        ' result is stored in Config.ExportableGroup; the label shows the new value only on OK.
        csd.CompressSetting = Me.AppBase.DefaultCompressSetting
        If csd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.AppBase.Config.ExportableGroup.DefaultCompressSetting = csd.CompressSetting
            DefaultConfigSetting.Text = csd.CompressSetting.SelectedExt.TextInformation()
        End If
        ' Disposed whatever the dialog result, since a form shown with ShowDialog is not disposed
        ' when it closes.
        csd.Dispose()
    End Sub

    ''' <summary>
    ''' One menu serves both command fields; each button passes its own text box and Validated
    ''' handler.
    ''' </summary>
    Private ReadOnly InsertContext As New CustomContextMenu.InsertTextInOpenAsContextMenu()
    Private Sub OpenImageCmdInsertContextButton_Click(sender As System.Object, e As System.EventArgs) Handles OpenImageCmdInsertContextButton.Click
        ' The handler passed in lets the menu store the edited text without waiting for the field
        ' to lose focus.
        InsertContext.Show(OpenImageCmdInsertContextButton, OpenImageCmd, New EventHandler(AddressOf OpenImageCmd_Validated))
    End Sub

    Private Sub OpenSoundCmdInsertContextButton_Click(sender As System.Object, e As System.EventArgs) Handles OpenSoundCmdInsertContextButton.Click
        InsertContext.Show(OpenSoundCmdInsertContextButton, OpenSoundCmd, New EventHandler(AddressOf OpenSoundCmd_Validated))
    End Sub

End Class
