''' <summary>
''' Keeps four imaging settings in step between this panel's controls and the ImagingConfig of an
''' attached AppBase. Assigning AppBase loads the config values into the controls. After that, each
''' control's validated or checked-changed handler writes its value back, but only while an AppBase
''' is attached. Hiding the panel detaches it, and ReadOnly locks the controls against editing.
''' </summary>
Public Class ConfigImagingPanel
    Implements IAppBase
    Implements IReadOnly

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        PermitPercent.Minimum = AppBase.ImagingOptionConfig.PermitPercentMin
        ' The range is set here, before any value is loaded, so that values loaded later from a
        ' config fall within these bounds.
        PermitPercent.Maximum = AppBase.ImagingOptionConfig.PermitPercentMax
    End Sub

    Private m_AppBase As AppBase
    Property AppBase As AppBase Implements IAppBase.AppBase
        Get
            Return m_AppBase
        End Get
        Set(ByVal value As AppBase)
            ' The field is cleared before the controls are loaded. Setting a control below fires
            ' its change handler, which then sees Nothing and returns instead of writing the value
            ' straight back into a config.
            m_AppBase = Nothing
            ' The controls of a disposed panel are left alone, but the new reference is still
            ' stored at the end.
            If Not Me.IsDisposed And Not Me.Disposing Then
                If value Is Nothing Then
                    ' Passing Nothing resets the controls to their minimums and to unchecked,
                    ' which clears the display when the panel is hidden.
                    SamplingCount.Value = SamplingCount.Minimum
                    PermitPercent.Value = PermitPercent.Minimum
                    IsPermitWideOnNarrow.Checked = False
                    IsDisplayProgress.Checked = False
                Else
                    SamplingCount.Value = value.ImagingConfig.SamplingCount
                    PermitPercent.Value = value.ImagingConfig.PermitPercent
                    IsPermitWideOnNarrow.Checked = value.ImagingConfig.IsPermitWideOnNarrow
                    IsDisplayProgress.Checked = value.ImagingConfig.IsDisplayProgress
                End If
            End If
            m_AppBase = value
        End Set
    End Property

    Private m_ReadOnly As Boolean = False
    <System.ComponentModel.DefaultValue(False)> _
    Property [ReadOnly] As Boolean Implements IReadOnly.ReadOnly
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            m_ReadOnly = value
            SamplingCount.ReadOnly = m_ReadOnly
            PermitPercent.ReadOnly = m_ReadOnly
            IsPermitWideOnNarrow.Enabled = Not m_ReadOnly
            IsDisplayProgress.Enabled = Not m_ReadOnly
        End Set
    End Property

    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.OnVisibleChanged(e)

        ' When the panel is hidden, the config is detached so that later control changes are not
        ' written. Showing the panel again does not reattach it, so the caller must assign AppBase
        ' again.
        If Not Me.Visible Then
            AppBase = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The value is written only when the control raises its validated event, and it is converted
    ''' to Integer for the config.
    ''' </summary>
    Private Sub SamplingCount_ValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles SamplingCount.ValueValidated
        If AppBase Is Nothing Then Return
        AppBase.ImagingConfig.SamplingCount = CType(SamplingCount.Value, Integer)
    End Sub

    Private Sub PermitPercent_ValueValidated(ByVal sender As Object, ByVal e As System.EventArgs) Handles PermitPercent.ValueValidated
        If AppBase Is Nothing Then Return
        AppBase.ImagingConfig.PermitPercent = CType(PermitPercent.Value, Integer)
    End Sub

    ''' <summary>
    ''' The check boxes write to the config on every change and not after validation.
    ''' </summary>
    Private Sub IsPermitWideOnNarrow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IsPermitWideOnNarrow.CheckedChanged
        If AppBase Is Nothing Then Return
        AppBase.ImagingConfig.IsPermitWideOnNarrow = IsPermitWideOnNarrow.Checked
    End Sub

    Private Sub IsDisplayProgress_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IsDisplayProgress.CheckedChanged
        If AppBase Is Nothing Then Return
        AppBase.ImagingConfig.IsDisplayProgress = IsDisplayProgress.Checked
    End Sub
End Class
