' Shows the archive task's runtime options in a panel and keeps them two-way bound to the
' ArchiveTaskConfig of the assigned AppBase. Assigning AppBase copies the load, create, overwrite
' and filter options into the controls, and each control's change handler writes its value back
' into that same config object. Every handler returns early while AppBase is Nothing, so hiding
' the panel, which clears AppBase, stops any further writes. ReadOnly only changes whether the
' controls can be edited and never touches the config.
Imports LANVIREL.PELDERIA.AppBase.ArchiveTaskOptionConfig

''' <summary>
''' [UI]書庫タスクの実行時オプション設定パネル
''' </summary>
''' <remarks></remarks>
Public Class ConfigArchiveTaskPanel : Implements IAppBase, IReadOnly


    '>-------------------------
    '>コンストラクタ

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.MirrorOverwriteEverWrite.Tag = CreateOptionConfig.OverwriteMode.EverWrite
        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.Tag = CreateOptionConfig.OverwriteMode.ModifiedNewerThanCreatedWrite
        Me.MirrorOverwriteNeverWrite.Tag = CreateOptionConfig.OverwriteMode.NeverWrite
    End Sub

#Region "コントロールプロパティ"

    Private m_AppBase As AppBase
    ''' <summary>
    ''' ルートオブジェクト
    ''' </summary>
    ''' <remarks></remarks>
    Public Property AppBase() As AppBase Implements IAppBase.AppBase
        Get
            Return Me.m_AppBase
        End Get
        Set(ByVal value As AppBase)
            ' The field is set before the controls are filled. Setting Checked or Value below
            ' raises the change handlers, and they see this AppBase and write the same values back
            ' into the config it already holds.
            Me.m_AppBase = value

            '非表示時何もしない
            If Me.IsDisposed Or Me.Disposing Then
                Return
            End If

            ' A Nothing value fails this TypeOf test and goes to the clearing branch.
            If TypeOf value Is AppBase Then

                'サブコントロールへ初期値代入
                Dim config As AppBase.ArchiveTaskOptionConfig = value.ArchiveTaskConfig

                Me.IsLocalCopy.Checked = config.LoadOption.IsLocalCopy
                Me.IsCrcCheck.Checked = config.LoadOption.IsCrcCheck
                Me.CtCopyRetry.Value = config.LoadOption.CopyRetryCount
                ' Only one create-mode option is stored, CreateOption.IsCrcCheck: True selects
                ' GenArcSafe and False selects GenArcSpeed.
                If config.CreateOption.IsCrcCheck Then
                    Me.GenArcSafe.Checked = True
                Else
                    Me.GenArcSpeed.Checked = True
                End If
                Me.RenamePolicyIsCreateDirectory.Checked = config.CreateOption.IsCreateDirectory
                Me.IsOriginalArcProtection.Checked = config.CreateOption.IsOriginalArcProtection
                ' An Overwrite value that matches none of the three cases leaves every mirror
                ' radio button as it was.
                Select Case config.CreateOption.Overwrite
                    Case AppBase.ArchiveTaskOptionConfig.CreateOptionConfig.OverwriteMode.NeverWrite
                        Me.MirrorOverwriteNeverWrite.Checked = True

                    Case AppBase.ArchiveTaskOptionConfig.CreateOptionConfig.OverwriteMode.ModifiedNewerThanCreatedWrite
                        Me.MirrorOverwriteModifiedNewerThanCreatedWrite.Checked = True

                    Case AppBase.ArchiveTaskOptionConfig.CreateOptionConfig.OverwriteMode.EverWrite
                        Me.MirrorOverwriteEverWrite.Checked = True
                End Select

                Me.IsFilterHiddenFile.Checked = config.FilterOption.HiddenFile
                Me.IsFilterHiddenDirectory.Checked = config.FilterOption.HiddenDirectory
                Me.IsFilteredMirrorDelete.Checked = config.FilterOption.DeleteMirroring
            Else

                'クリア
                Me.IsLocalCopy.Checked = False
                Me.IsCrcCheck.Checked = False
                ' The retry counter is reset to the control's own Minimum rather than to zero.
                Me.CtCopyRetry.Value = (Me.CtCopyRetry.Minimum)
                Me.GenArcSafe.Checked = False
                Me.GenArcSpeed.Checked = False
                Me.RenamePolicyIsCreateDirectory.Checked = False
                Me.IsOriginalArcProtection.Checked = False
                Me.MirrorOverwriteEverWrite.Checked = False
                Me.MirrorOverwriteModifiedNewerThanCreatedWrite.Checked = False
                Me.MirrorOverwriteNeverWrite.Checked = False
                Me.IsFilterHiddenFile.Checked = False
                Me.IsFilterHiddenDirectory.Checked = False
                Me.IsFilteredMirrorDelete.Checked = False
            End If

        End Set

    End Property

    Private m_ReadOnly As Boolean = False
    <Global.System.ComponentModel.DefaultValue(False)> _
    Public Property [ReadOnly]() As Boolean Implements IReadOnly.ReadOnly
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' CtCopyRetry is locked through its ReadOnly property, while the other controls are
            ' switched off through Enabled. The overwrite radio buttons are covered by disabling
            ' OverwriteConfigPanel as a whole.
            m_ReadOnly = value

            '各コントロールへ適用
            '   オリジナルを許容するコントロールは実値に適用。
            '   さもなくばオリジナルのアクティブ制御へ。
            Me.IsLocalCopy.Enabled = Not m_ReadOnly
            Me.IsCrcCheck.Enabled = Not m_ReadOnly
            Me.CtCopyRetry.ReadOnly = m_ReadOnly
            Me.GenArcSafe.Enabled = Not m_ReadOnly
            Me.GenArcSpeed.Enabled = Not m_ReadOnly
            Me.OverwriteConfigPanel.Enabled = Not m_ReadOnly
            Me.IsFilterHiddenFile.Enabled = Not m_ReadOnly
            Me.IsFilterHiddenDirectory.Enabled = Not m_ReadOnly
            Me.IsFilteredMirrorDelete.Enabled = Not m_ReadOnly

        End Set
    End Property

#End Region

#Region "コンテキストメニュー"

    Private ReadOnly InsertContext As New CustomContextMenu.InsertTextInRenamePolicyContextMenu()

#End Region

#Region "イベントハンドラ"
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.OnVisibleChanged(e)

        ' Hiding the panel detaches it from the config and clears the controls through the AppBase
        ' setter. Showing it again does not restore them, so the caller must assign AppBase again.
        If Not Me.Visible Then
            Me.AppBase = Nothing
        End If
    End Sub

    Private Sub IsLocalCopy_CheckedChanged(sender As Object, e As System.EventArgs) Handles IsLocalCopy.CheckedChanged
        If Me.AppBase Is Nothing Then
            Return
        End If

        Me.AppBase.ArchiveTaskConfig.LoadOption.IsLocalCopy = Me.IsLocalCopy.Checked
    End Sub

    Private Sub IsCrcCheck_CheckedChanged(sender As Object, e As System.EventArgs) Handles IsCrcCheck.CheckedChanged
        If Me.AppBase Is Nothing Then
            Return
        End If

        Me.AppBase.ArchiveTaskConfig.LoadOption.IsCrcCheck = Me.IsCrcCheck.Checked
    End Sub

    ''' <summary>
    ''' The value is written on ValueValidated rather than on every change, so the config only sees
    ''' a value after the control has validated it.
    ''' </summary>
    Private Sub CtCopyRetry_ValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtCopyRetry.ValueValidated
        If Me.AppBase Is Nothing Then
            Return
        End If

        ' The value is narrowed to Byte. A value outside 0 to 255 would raise an
        ' OverflowException, so the control's Minimum and Maximum must stay within that range.
        Me.AppBase.ArchiveTaskConfig.LoadOption.CopyRetryCount = CType(Me.CtCopyRetry.Value, Byte)
    End Sub

    ''' <summary>
    ''' Only GenArcSpeed is handled, so the stored flag is the inverse of its check. For example,
    ''' when GenArcSpeed loses its check because GenArcSafe is chosen, IsCrcCheck becomes True, and
    ''' when it is checked, IsCrcCheck becomes False.
    ''' </summary>
    Private Sub rdGenArcSpeed_CheckedChanged(sender As Object, e As System.EventArgs) Handles GenArcSpeed.CheckedChanged
        If Me.AppBase Is Nothing Then
            Return
        End If

        Me.AppBase.ArchiveTaskConfig.CreateOption.IsCrcCheck = Not Me.GenArcSpeed.Checked
    End Sub

    Private Sub RenamePolicyIsCreateDirectory_CheckedChanged(sender As Object, e As System.EventArgs) Handles RenamePolicyIsCreateDirectory.CheckedChanged
        If Me.AppBase Is Nothing Then
            Return
        End If

        Me.AppBase.ArchiveTaskConfig.CreateOption.IsCreateDirectory = Me.RenamePolicyIsCreateDirectory.Checked
    End Sub

    Private Sub IsOriginalArcProtection_CheckedChanged(sender As Object, e As System.EventArgs) Handles IsOriginalArcProtection.CheckedChanged
        If Me.AppBase Is Nothing Then
            Return
        End If

        Me.AppBase.ArchiveTaskConfig.CreateOption.IsOriginalArcProtection = Me.IsOriginalArcProtection.Checked
    End Sub

    ''' <summary>
    ''' Switching radio buttons usually raises CheckedChanged twice, once for the button losing its
    ''' check and once for the button gaining it. Only the checked sender's Tag is written.
    ''' </summary>
    Private Sub MirrorOverwrite_CheckedChanged(sender As Object, e As System.EventArgs) Handles MirrorOverwriteEverWrite.CheckedChanged, MirrorOverwriteModifiedNewerThanCreatedWrite.CheckedChanged, MirrorOverwriteNeverWrite.CheckedChanged
        Dim ctl As RadioButton = TryCast(sender, RadioButton)

        '非表示時何もしない
        If Not Me.AppBase Is Nothing Then

            If ctl Is Nothing Then
                Return
            End If
            If Not ctl.Checked Then
                Return
            End If

            ' A button whose Tag is not an OverwriteMode is ignored, so the constructor's Tag
            ' assignments are what make these buttons take effect.
            If TypeOf ctl.Tag Is CreateOptionConfig.OverwriteMode Then
                Me.AppBase.ArchiveTaskConfig.CreateOption.Overwrite = CType(ctl.Tag, CreateOptionConfig.OverwriteMode)

            End If
        End If
    End Sub

    Private Sub IsFilterHiddenFile_CheckedChanged(sender As Object, e As System.EventArgs) Handles IsFilterHiddenFile.CheckedChanged
        If Me.AppBase Is Nothing Then
            Return
        End If

        Me.AppBase.ArchiveTaskConfig.FilterOption.HiddenFile = Me.IsFilterHiddenFile.Checked
    End Sub

    Private Sub IsFilterHiddenDirectory_CheckedChanged(sender As Object, e As System.EventArgs) Handles IsFilterHiddenDirectory.CheckedChanged
        If Me.AppBase Is Nothing Then
            Return
        End If

        Me.AppBase.ArchiveTaskConfig.FilterOption.HiddenDirectory = Me.IsFilterHiddenDirectory.Checked
    End Sub

    Private Sub IsFilteredMirrorDelete_CheckedChanged(sender As Object, e As System.EventArgs) Handles IsFilteredMirrorDelete.CheckedChanged
        If Me.AppBase Is Nothing Then
            Return
        End If

        ' DeleteMirroring is set on its own, independent of the two hidden-item filter flags
        ' above.
        Me.AppBase.ArchiveTaskConfig.FilterOption.DeleteMirroring = Me.IsFilteredMirrorDelete.Checked
    End Sub

#End Region


End Class
