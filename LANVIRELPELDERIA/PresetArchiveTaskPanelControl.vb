''' <summary>
''' A panel that shows one archive task preset and writes each edit straight back into it. Assigning
''' CurrentPreset loads the preset's values into the controls, and the change and validation
''' handlers copy them back into that same object. The ReadOnly property switches editing on or off.
''' Splitter position is restored from AppBase.Config when the panel is shown, and saved there when
''' the splitter moves, but only while SizeEventEnable is on. Hiding the panel clears the preset and
''' stops splitter saving.
''' </summary>
Public Class PresetArchiveTaskPanelControl
    Implements IAppBase
    Implements IReadOnly

    Public Property AppBase() As AppBase Implements IAppBase.AppBase

    ''' <summary>
    ''' The clear button is enabled only when the preset has its own compression setting. Otherwise
    ''' there is nothing to clear back to the default.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)>
    Public Property [ReadOnly]() As Boolean Implements IReadOnly.ReadOnly
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            m_ReadOnly = value
            ScanCmdInsertContextButton.Enabled = Not m_ReadOnly
            ScanCmd.ReadOnly = m_ReadOnly
            IsExtract.Enabled = Not m_ReadOnly
            UserCmdInsertContextButton.Enabled = Not m_ReadOnly
            UserCmd.ReadOnly = m_ReadOnly
            IsCompress.Enabled = Not m_ReadOnly
            CompressSettingClr.Enabled = Not m_ReadOnly AndAlso m_CurrentPreset IsNot Nothing AndAlso m_CurrentPreset.CompressSetting IsNot Nothing
            CompressSettingButton.Enabled = Not m_ReadOnly
            RenamePolicyText.ReadOnly = m_ReadOnly
            RenamePolicyInsWord.Enabled = Not m_ReadOnly
            IsFilteredDelete.Enabled = Not m_ReadOnly
        End Set
    End Property
    Private m_ReadOnly As Boolean = False

    Public Property CurrentPreset() As AppBase.ArchiveTaskPreset
        Get
            Return m_CurrentPreset
        End Get
        Set(ByVal value As AppBase.ArchiveTaskPreset)
            ' The clear button and label are reset before the new preset is stored, so a stale
            ' label from the old preset never survives. The branches below set them again only
            ' when there is something to show.
            CompressSettingClr.Enabled = False
            CompressSetting.Text = Nothing
            ' The field is assigned before the controls are updated, so the CheckedChanged
            ' handlers that fire here act on the new preset. With Nothing, every handler leaves at
            ' its null guard.
            m_CurrentPreset = value
            If value Is Nothing Then
                IsExtZip.Checked = False
                IsExtRar.Checked = False
                UserCmd.Text = Nothing
                ScanCmd.Text = Nothing
                IsExtract.Checked = False
                IsCompress.Checked = False
                RenamePolicyText.Text = Nothing
                IsFilteredDelete.Checked = False
                ' When no preset is loaded, the label still shows the application-wide default
                ' compression extension, prefixed with the default-setting caption.
                If (AppBase IsNot Nothing) AndAlso (AppBase.DefaultCompressSetting.SelectedExt IsNot Nothing) Then CompressSetting.Text = "デフォルト設定 " & AppBase.DefaultCompressSetting.SelectedExt.TextInformation
            Else
                IsExtZip.Checked = CurrentPreset.ArchiveExtentionList.Contains(CType(AppBase.Archive.ZipOptionConfig.EXT, Logic.FileSystem.Extention))
                IsExtRar.Checked = CurrentPreset.ArchiveExtentionList.Contains(CType(AppBase.Archive.RarOptionConfig.EXT, Logic.FileSystem.Extention))
                UserCmd.Text = CurrentPreset.UserCmd
                ScanCmd.Text = CurrentPreset.ScanCmd
                IsExtract.Checked = CurrentPreset.IsExtract
                IsCompress.Checked = CurrentPreset.IsCompress
                RenamePolicyText.Text = CurrentPreset.RenamePolicy
                IsFilteredDelete.Checked = CurrentPreset.IsFilteredDelete
                ' A preset without its own compression setting falls back to showing the default.
                ' The clear button then stays disabled, as it was reset above.
                If CurrentPreset.CompressSetting IsNot Nothing AndAlso CurrentPreset.CompressSetting.SelectedExt IsNot Nothing Then
                    CompressSettingClr.Enabled = True
                    CompressSetting.Text = CurrentPreset.CompressSetting.SelectedExt.TextInformation
                ElseIf (AppBase IsNot Nothing) AndAlso (AppBase.DefaultCompressSetting.SelectedExt IsNot Nothing) Then
                    CompressSetting.Text = "デフォルト設定 " & AppBase.DefaultCompressSetting.SelectedExt.TextInformation
                End If
            End If
        End Set
    End Property
    Private m_CurrentPreset As AppBase.ArchiveTaskPreset

    Private ReadOnly InsertScanCmdContext As New CustomContextMenu.InsertTextInScanCmdContextMenu
    Private ReadOnly InsertCmdContext As New CustomContextMenu.InsertTextInCmdContextMenu
    Private ReadOnly InsertRenContext As New CustomContextMenu.InsertTextInRenamePolicyContextMenu

    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.OnVisibleChanged(e)
        ' Config.WindowSize is indexed by the parent form's WindowState. Only Normal and Maximized
        ' are read or written, so a minimized form's layout is never applied or stored. A stored
        ' distance of zero or less means nothing has been saved, and the splitter is left as it
        ' is.
        If Visible Then  'Formの位置復帰
            If AppBase IsNot Nothing AndAlso (ParentForm.WindowState = FormWindowState.Normal Or ParentForm.WindowState = FormWindowState.Maximized) Then
                If 0 < AppBase.Config.WindowSize(ParentForm.WindowState).ArchiveTaskPresetSplitDistance Then
                    Split.SplitterDistance = AppBase.Config.WindowSize(ParentForm.WindowState).ArchiveTaskPresetSplitDistance
                End If
            End If
        Else
            ' Hiding drops the preset, so no later edit can reach it, and stops recording splitter
            ' moves.
            CurrentPreset = Nothing
            SizeEventEnable = False
        End If
    End Sub

#Region " SplitterMoved Event "
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub


    Private ReadOnly SplitterMovedHandler As New Logic.UniqueEvents(Of SplitterEventArgs)
    Private m_SizeEventEnable As Boolean = False
    Public Property SizeEventEnable() As Boolean
        Get
            Return m_SizeEventEnable
        End Get
        Set(ByVal value As Boolean)
            ' Registration happens only on a false-to-true transition, so repeated enabling does
            ' not add Split_SplitterMovedImpl twice.
            If value Then
                If Not m_SizeEventEnable Then
                    m_SizeEventEnable = True
                    If AppBase IsNot Nothing AndAlso (ParentForm.WindowState = FormWindowState.Normal Or ParentForm.WindowState = FormWindowState.Maximized) Then
                        If 0 < AppBase.Config.WindowSize(ParentForm.WindowState).ArchiveTaskPresetSplitDistance Then
                            ' The saved distance is applied before the handler is registered. Any
                            ' SplitterMoved raised by this restore is therefore not written back
                            ' to the configuration.
                            Split.SplitterDistance = AppBase.Config.WindowSize(ParentForm.WindowState).ArchiveTaskPresetSplitDistance
                        End If
                    End If
                    SplitterMovedHandler.Add(AddressOf Split_SplitterMovedImpl)
                End If
            Else
                m_SizeEventEnable = False
                ' Clearing the handler list is what actually stops saving. Split_SplitterMoved
                ' keeps forwarding events, but nothing is left to receive them.
                SplitterMovedHandler.Clear()
            End If
        End Set
    End Property

    Private Sub Split_SplitterMovedImpl(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        If AppBase IsNot Nothing And (ParentForm.WindowState = FormWindowState.Normal Or ParentForm.WindowState = FormWindowState.Maximized) Then
            ' The distance is stored under the current window state, so Normal and Maximized each
            ' keep their own splitter position.
            AppBase.Config.WindowSize(ParentForm.WindowState).ArchiveTaskPresetSplitDistance = Split.SplitterDistance
        End If

    End Sub

    Private Sub Split_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Split.SplitterMoved
        ' The designer-wired event is routed through SplitterMovedHandler, so saving can be
        ' attached and detached at run time without touching Handles.
        SplitterMovedHandler.Invoke(sender, e)
    End Sub

    Private Sub PresetArchiveTaskPanelControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' Handlers are released on dispose so the list holds no reference back to this control.
        SplitterMovedHandler.Clear()
    End Sub
#End Region

    Private Sub IsExtract_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IsExtract.CheckedChanged
        If CurrentPreset Is Nothing Then Exit Sub
        CurrentPreset.IsExtract = IsExtract.Checked
    End Sub

    Private Sub IsCompress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IsCompress.CheckedChanged
        If CurrentPreset Is Nothing Then Exit Sub
        CurrentPreset.IsCompress = IsCompress.Checked
    End Sub

    Private Sub ScanCmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ScanCmd.Validated
        If CurrentPreset Is Nothing Then Exit Sub
        ' Text edits are committed on Validated, that is, when focus leaves the box after
        ' validation, not on every keystroke.
        CurrentPreset.ScanCmd = ScanCmd.Text
    End Sub

    Private Sub UserCmd_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserCmd.Validated
        If CurrentPreset Is Nothing Then Exit Sub
        CurrentPreset.UserCmd = UserCmd.Text
    End Sub

    Private Sub CompressSettingClr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompressSettingClr.Click
        If CurrentPreset Is Nothing Then Exit Sub
        ' Removing the preset's own setting makes it use the application default again. The label
        ' is rebuilt to say so.
        CurrentPreset.CompressSetting = Nothing
        CompressSettingClr.Enabled = False
        CompressSetting.Text = Nothing
        If AppBase IsNot Nothing AndAlso AppBase.DefaultCompressSetting.SelectedExt IsNot Nothing Then
            CompressSetting.Text = "デフォルト設定 " & AppBase.DefaultCompressSetting.SelectedExt.TextInformation
        End If
    End Sub

    Private Sub CompressSettingButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompressSettingButton.Click
        If CurrentPreset Is Nothing Then Exit Sub
        Dim dialog As New ExtConfigDialog
        dialog.Text = "Compress Settings"
        ' The dialog edits a new collection built from the preset's setting, or from the default
        ' when the preset has none. If the dialog is cancelled, the preset is left untouched.
        dialog.CompressSetting = New AppBase.ArchiveOptionConfigCollection(IIf(CurrentPreset.CompressSetting Is Nothing, AppBase.DefaultCompressSetting, CurrentPreset.CompressSetting))
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            CurrentPreset.CompressSetting = dialog.CompressSetting
            CompressSettingClr.Enabled = True
            CompressSetting.Text = CurrentPreset.CompressSetting.SelectedExt.TextInformation
        End If
        ' The modal dialog is disposed after either outcome.
        dialog.Dispose()
    End Sub

    Private Sub ScanCmdInsertContextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScanCmdInsertContextButton.Click
        ' The Validated handler is passed as a callback, so text inserted from the menu is
        ' committed to the preset the same way a typed edit is.
        InsertScanCmdContext.Show(ScanCmdInsertContextButton, ScanCmd, AddressOf ScanCmd_Validated)
    End Sub

    Private Sub UserCmdInsertContextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserCmdInsertContextButton.Click
        InsertCmdContext.Show(UserCmdInsertContextButton, UserCmd, AddressOf UserCmd_Validated)
    End Sub

    Private Sub IsExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IsExtZip.CheckedChanged, IsExtRar.CheckedChanged
        Dim cb As CheckBox = TryCast(sender, CheckBox)
        ' Each extension checkbox carries its extension text in Tag. A box without a Tag is
        ' ignored.
        If CurrentPreset Is Nothing Or cb Is Nothing OrElse cb.Tag Is Nothing Then Exit Sub
        If sender.checked Then
            ' Checking adds the tagged extension to the preset's list and unchecking removes it.
            ' The list therefore tracks the checkbox states one to one.
            CurrentPreset.ArchiveExtentionList.Add(cb.Tag.ToString)
        Else
            CurrentPreset.ArchiveExtentionList.Remove(cb.Tag.ToString)
        End If
    End Sub

    Private Sub RenamePolicyText_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles RenamePolicyText.Validated
        If CurrentPreset Is Nothing Then Exit Sub
        CurrentPreset.RenamePolicy = RenamePolicyText.Text
    End Sub

    Private Sub RenamePolicyInsWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenamePolicyInsWord.Click
        ' As with the command boxes, the Validated handler is passed as the callback, so an
        ' inserted rename word reaches RenamePolicy.
        InsertRenContext.Show(RenamePolicyInsWord, RenamePolicyText, AddressOf RenamePolicyText_Validated)
    End Sub

    Private Sub IsFilterDelete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IsFilteredDelete.CheckedChanged
        If CurrentPreset Is Nothing Then Exit Sub
        CurrentPreset.IsFilteredDelete = IsFilteredDelete.Checked
    End Sub
End Class
