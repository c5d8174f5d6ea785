''' <summary>
''' Edits a single entry task preset through child controls: two extension filters, multi-select and
''' pipe-to-stdin check boxes, and a command box. Assigning CurrentPreset fills the controls, and
''' the Validated and CheckedChanged handlers write edits back to that preset object. Hiding the
''' panel or removing it from a form detaches the preset, so later control changes no longer alter
''' it.
''' </summary>
Public Class PresetEntryTaskPanelControl

    Implements IAppBase, IReadOnly
    Public Property AppBase As AppBase Implements IAppBase.AppBase

    <System.ComponentModel.DefaultValue(False)> _
    Public Property [ReadOnly] As Boolean Implements IReadOnly.ReadOnly
        Set(ByVal value As Boolean)
            ' Check boxes and the insert button have no ReadOnly state, so they are disabled
            ' instead.
            m_ReadOnly = value
            EntryCmdPositiveExtFilter.ReadOnly = m_ReadOnly
            EntryCmdNegativeExtFilter.ReadOnly = m_ReadOnly
            IsMultiSelect.Enabled = Not m_ReadOnly
            IsPipeToStdIn.Enabled = Not m_ReadOnly
            EntryCmdInsertContextButton.Enabled = Not m_ReadOnly
            EntryCmd.ReadOnly = m_ReadOnly
        End Set
        Get
            Return m_ReadOnly
        End Get
    End Property
    Private m_ReadOnly As Boolean = False

    Public Property CurrentPreset As AppBase.EntryTaskPreset
        Set(ByVal value As AppBase.EntryTaskPreset)
            ' The preset stays detached while the controls are filled, so the CheckedChanged
            ' events raised by setting Checked do not write half-loaded values back. It is
            ' attached only at the end.
            m_CurrentPreset = Nothing

            ' A Nothing value returns here and leaves the controls showing their previous
            ' contents.
            If value Is Nothing Then
                Return
            End If

            EntryCmdPositiveExtFilter.Text = Nothing
            If value.PositiveExtentionList IsNot Nothing Then
                EntryCmdPositiveExtFilter.Text = value.PositiveExtentionList.ToString
            End If

            EntryCmdNegativeExtFilter.Text = Nothing
            If value.NegativeExtentionList IsNot Nothing Then
                EntryCmdNegativeExtFilter.Text = value.NegativeExtentionList.ToString
            End If

            IsMultiSelect.Checked = value.IsMultiSelect
            IsPipeToStdIn.Checked = value.IsPipeToStdIn

            ' This call refreshes the pipe label even when neither Checked value changed and so no
            ' event fired.
            CheckedChanged(Nothing, Nothing)

            EntryCmd.Text = value.EntryTaskCommand

            m_CurrentPreset = value

        End Set
        Get
            Return m_CurrentPreset
        End Get
    End Property
    Private m_CurrentPreset As AppBase.EntryTaskPreset

    Private ReadOnly InsertContext As New CustomContextMenu.InsertTextInEntryCmdContextMenu

    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.OnVisibleChanged(e)

        ' This runs when the panel is hidden or has no parent form.
        If Not (Visible And ParentForm IsNot Nothing) Then
            CurrentPreset = Nothing
        End If
    End Sub

    Private Sub EntryCmdInsertContextButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntryCmdInsertContextButton.Click
        ' Passes EntryCmd_Validated as a callback, so inserted text is committed to the preset
        ' right away.
        InsertContext.Show(EntryCmdInsertContextButton, EntryCmd, AddressOf EntryCmd_Validated)
    End Sub

    Private Sub CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IsMultiSelect.CheckedChanged, IsPipeToStdIn.CheckedChanged
        ' The label depends on both boxes. For example, with both checked it shows the
        ' newline-separated entry path list.
        If Not IsPipeToStdIn.Checked Then
            PipeItem.Text = "なし"
        Else
            PipeItem.Text = CStr(IIf(IsMultiSelect.Checked, "エントリーパスリスト(改行区切り)", "展開されたエントリー"))
        End If

        ' The label is always updated, but the preset is written only while one is attached.
        If CurrentPreset Is Nothing Then
            Return
        End If

        CurrentPreset.IsMultiSelect = IsMultiSelect.Checked
        CurrentPreset.IsPipeToStdIn = IsPipeToStdIn.Checked
    End Sub

    Private Sub EntryCmd_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntryCmd.Validated
        ' Pasted line breaks become spaces, which keeps the command on one line.
        EntryCmd.Text = EntryCmd.Text.Replace(vbCrLf, " ")

        If CurrentPreset Is Nothing Then
            Return
        End If

        CurrentPreset.EntryTaskCommand = EntryCmd.Text
    End Sub

    Private Sub EntryCmdPositiveExtFilter_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntryCmdPositiveExtFilter.Validated
        If CurrentPreset Is Nothing Then
            Return
        End If

        ' The string goes through the Collection type's conversion from String. Writing its
        ' ToString back shows the user the parsed form of what they typed.
        CurrentPreset.PositiveExtentionList = CType(EntryCmdPositiveExtFilter.Text, Logic.FileSystem.Extention.Collection)
        EntryCmdPositiveExtFilter.Text = CurrentPreset.PositiveExtentionList.ToString
    End Sub

    Private Sub EntryCmdNegativeExtFilter_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EntryCmdNegativeExtFilter.Validated
        If CurrentPreset Is Nothing Then
            Return
        End If

        CurrentPreset.NegativeExtentionList = CType(EntryCmdNegativeExtFilter.Text, Logic.FileSystem.Extention.Collection)
        EntryCmdNegativeExtFilter.Text = CurrentPreset.NegativeExtentionList.ToString
    End Sub
End Class
