' Runs the settings screen, where a TreeView on one side of a splitter picks which right-hand
' panel is shown and two tree groups mirror the entry-task and archive-task preset lists held by
' AppBase. Assigning AppBase rebuilds the preset nodes and passes the object to the preset panels.
' Each selection change goes from TreeView.AfterSelect through TreeViewSelChangedHandler into
' TreeView_AfterSelectImpl, which sets the list buttons and calls SettingPanelCollection.Switch to
' show one panel. The New, Delete, Up and Down buttons change the AppBase collections and the tree
' together, so node order and names stay matched to the presets.
Imports LANVIREL.PELDERIA.AppBase

Public Class SettingPanel

    Private m_SizeEventEnable As Boolean = False
    ''' <summary>
    ''' Setting a new value re-runs the selection logic. Turning it on restores the splitter from
    ''' the config entry for the parent form's window state, for Normal or Maximized only, and hooks
    ''' splitter saving. Turning it off unhooks saving. Assigning the current value again does
    ''' nothing.
    ''' </summary>
    Public Property SizeEventEnable() As Boolean
        Get
            Return m_SizeEventEnable
        End Get
        Set(ByVal value As Boolean)

            If m_SizeEventEnable <> value Then
                m_SizeEventEnable = value
                ' TreeView_AfterSelectImpl ignores its arguments and reads TreeView.SelectedNode
                ' directly, so passing Nothing simply refreshes the view for the current
                ' selection.
                TreeView_AfterSelectImpl(Nothing, Nothing)
                If value Then
                    If Me.AppBase IsNot Nothing AndAlso _
                      (Me.ParentForm.WindowState = Windows.Forms.FormWindowState.Normal Or _
                      Me.ParentForm.WindowState = Windows.Forms.FormWindowState.Maximized) Then

                        ' A stored distance of zero or less counts as unset, so the designer
                        ' position is kept. For example, a Maximized entry holding 0 leaves
                        ' SplitterDistance as it is, while 250 moves it to 250.
                        If 0 < Me.AppBase.Config.WindowSize(Me.ParentForm.WindowState).SettingPanelSplitDistance Then
                            Me.Splitter.SplitterDistance = _
                              Me.AppBase.Config.WindowSize(Me.ParentForm.WindowState).SettingPanelSplitDistance
                        End If
                    End If
                    ' From here on, each Splitter.SplitterMoved is forwarded to
                    ' Splitter_SplitterMovedImpl, which writes the distance back to the config.
                    SplitterMovedHandler.Add(AddressOf Splitter_SplitterMovedImpl)
                Else
                    SplitterMovedHandler.Clear()
                End If
            End If

        End Set
    End Property
    Private m_AppBase As AppBase = Nothing

    ''' <summary>
    ''' The old state is torn down first, while m_AppBase still holds the previous object. Selection
    ''' is cleared, the view is refreshed and splitter saving is turned off through the field. The
    ''' preset nodes are then rebuilt from the new object's two preset lists.
    ''' </summary>
    Public Property AppBase() As AppBase
        Get
            Return m_AppBase
        End Get
        Set(ByVal value As AppBase)

            'Process Clear
            Me.TreeView.SelectedNode = Nothing

            'Event Disable
            TreeView_AfterSelectImpl(Nothing, Nothing)

            'Size Disable
            m_SizeEventEnable = False

            ' Disposal also reaches this setter, through PresetPanel_Disposed assigning Nothing.
            ' In that case the child nodes are left as they are.
            If Not Me.IsDisposed And Not Me.Disposing Then
                EntryTaskNode.Nodes.Clear()
                ArchiveTaskNode.Nodes.Clear()
            End If

            m_AppBase = value


            'Inject appBase
            Me.PresetArchiveTaskPanelControl1.AppBase = value
            Me.PresetEntryTaskPanelControl1.AppBase = value

            ' With Nothing, both preset groups stay empty and both preset panels hold Nothing.
            If Me.AppBase Is Nothing Then
                Return
            End If

            If 0 < Me.AppBase.EntryTaskPresets.Count Then
                For i As Int32 = 0 To Me.AppBase.EntryTaskPresets.Count - 1
                    Dim PM As New TreeNode(AppBase.EntryTaskPresets(i).Name)
                    ' Name is set equal to Text because later code looks up presets in AppBase by
                    ' SelectedNode.Name. Node keys and preset names must therefore match.
                    PM.Name = PM.Text
                    EntryTaskNode.Nodes.Add(PM)
                Next
            End If

            If 0 < Me.AppBase.ArchiveTaskPresets.Count Then

                For i As Int32 = 0 To Me.AppBase.ArchiveTaskPresets.Count - 1
                    Dim PM As New TreeNode(AppBase.ArchiveTaskPresets(i).Name)
                    PM.Name = PM.Text
                    ArchiveTaskNode.Nodes.Add(PM)
                Next
            End If

            Me.TreeView.ExpandAll()
        End Set
    End Property

    ''' <summary>
    ''' Saves the splitter position into the config slot for the parent form's current window state.
    ''' It saves only while SizeEventEnable is on and AppBase is set. Any state other than Normal or
    ''' Maximized is skipped, so those two slots are the only ones written.
    ''' </summary>
    Private Sub Splitter_SplitterMovedImpl(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)

        If m_SizeEventEnable And Not Me.AppBase Is Nothing AndAlso _
                      (Me.ParentForm.WindowState = Windows.Forms.FormWindowState.Normal Or _
                      Me.ParentForm.WindowState = Windows.Forms.FormWindowState.Maximized) Then

            AppBase.Config.WindowSize(Me.ParentForm.WindowState).SettingPanelSplitDistance = _
                                Me.Splitter.SplitterDistance
        End If
    End Sub

 ''' <summary>
 ''' Splitter events pass through this list so that SizeEventEnable can attach and detach the save
 ''' routine with Add and Clear.
 ''' </summary>
 Private ReadOnly SplitterMovedHandler As New Logic.UniqueEvents(Of SplitterEventArgs)
    Private Sub Splitter_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter.SplitterMoved
        SplitterMovedHandler.Invoke(sender, e)
    End Sub

    ''' <summary>
    ''' Assigning Nothing runs the AppBase setter's teardown, which clears the selection and passes
    ''' Nothing to the preset panels. Both handler lists are then emptied.
    ''' </summary>
    Private Sub PresetPanel_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.AppBase = Nothing
        SplitterMovedHandler.Clear()
        TreeViewSelChangedHandler.Clear()
    End Sub

    ''' <summary>
    ''' These are the group nodes whose children are editable presets. TreeView_AfterSelectImpl
    ''' checks them to decide which list buttons to enable.
    ''' </summary>
    Private ReadOnly ListControlNode As TreeNode()
    Private ReadOnly EntryTaskNode As TreeNode
    Private ReadOnly ArchiveTaskNode As TreeNode
    Private ReadOnly ConfigRootNode As TreeNode
    Private ReadOnly ConfigImagingNode As TreeNode

    ''' <summary>
    ''' Maps a tree node to the panel it opens. The panel receives the current AppBase each time its
    ''' node is selected.
    ''' </summary>
    Private ReadOnly ConfigSelect As Dictionary(Of TreeNode, IAppBase)
    ''' <summary>
    ''' Nodes that show only a fixed text in ConfigMessagePanel1. This map is checked before
    ''' ConfigSelect, so a node listed in both would show the message.
    ''' </summary>
    Private ReadOnly ConfigMessage As Dictionary(Of TreeNode, String)
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Splitter.Panel1MinSize = Me.ListNew.Width + Me.ListDel.Width + Me.ListUp.Width + Me.ListDown.Width

        ' These keys must exist in the tree built by the designer. ConfigImaging is a child of
        ' ConfigRoot, not a top-level node.
        EntryTaskNode = Me.TreeView.Nodes("EntryTaskNode")
        ArchiveTaskNode = Me.TreeView.Nodes("ArchiveTaskNode")
        ConfigRootNode = Me.TreeView.Nodes("ConfigRoot")
        ConfigImagingNode = ConfigRootNode.Nodes("ConfigImaging")


        ListControlNode = New TreeNode() {EntryTaskNode, ArchiveTaskNode}

        ConfigMessage = New Dictionary(Of TreeNode, String)
        ' The entry-task group node shows a description of entry tasks, and of how they are called
        ' from the entry list context menu, instead of a settings panel. The archive-task group
        ' node opens ConfigArchiveTaskPanel.
        ConfigMessage.Add(EntryTaskNode, "エントリータスクは書庫内エントリーを操作します。エントリータスクはエントリーリストのコンテキストから呼び出して使用できます。")

        ConfigSelect = New Dictionary(Of TreeNode, IAppBase)
        ConfigSelect.Add(ConfigRootNode, Me.ConfigRootPanel1)
        ConfigSelect.Add(ConfigImagingNode, Me.ConfigImagingPanel1)
        ConfigSelect.Add(ArchiveTaskNode, Me.ConfigArchiveTaskPanel)
        ' Built after InitializeComponent so the panels already exist. Building it leaves every
        ' panel hidden and docked to fill.
        SettingPanels = New SettingPanelCollection(Me)

        ' Selection changes are routed to TreeView_AfterSelectImpl only once construction has
        ' finished.
        TreeViewSelChangedHandler.Add(AddressOf TreeView_AfterSelectImpl)
    End Sub


    Private ReadOnly SettingPanels As SettingPanelCollection

    ''' <summary>
    ''' Keeps the six right-hand panels docked to fill and shows at most one at a time. It also sets
    ''' the sub list control panel's visibility alongside.
    ''' </summary>
    Private Class SettingPanelCollection

        Private ReadOnly GroupBox As Control, ary As List(Of Control), SubListCtrlPanel As Control

        Public Sub New(ByVal SettingPanel As SettingPanel)

            Dim ctrls() As Control = _
                {SettingPanel.ConfigRootPanel1, SettingPanel.ConfigImagingPanel1, SettingPanel.ConfigArchiveTaskPanel, SettingPanel.ConfigMessagePanel1, _
                SettingPanel.PresetArchiveTaskPanelControl1, SettingPanel.PresetEntryTaskPanelControl1}
            ary = New List(Of Control)(ctrls)

            ' After the show pass and the hide pass below, every panel starts out hidden.
            For Each ctrl In ctrls
                ctrl.Visible = True
            Next

            For Each ctrl In ctrls
                ctrl.Visible = False
            Next

            For Each ctrl In ctrls
                ctrl.Dock = DockStyle.Fill
            Next

            GroupBox = SettingPanel.SettingBasePanel
            SubListCtrlPanel = SettingPanel.SubListControlPanel

        End Sub
        ''' <summary>
        ''' Shows EnablePanel and hides the others. When EnablePanel is Nothing, it hides all panels
        ''' and sets the group caption to a fixed "no operation selected" text. In both cases
        ''' SubListControlVisible sets the sub list panel's visibility.
        ''' </summary>
        Public Sub [Switch](Optional ByVal EnablePanel As Control = Nothing, Optional ByVal SubListControlVisible As Boolean = False)


            ' When the requested panel is already visible, only the sub list panel is updated. The
            ' other panels are not touched and layout is not suspended.
            If EnablePanel IsNot Nothing AndAlso EnablePanel.Visible Then

                If SubListCtrlPanel IsNot Nothing Then
                    If SubListCtrlPanel.Visible <> SubListControlVisible Then
                        SubListCtrlPanel.Visible = SubListControlVisible
                    End If
                End If
                Return
            End If


            If EnablePanel IsNot Nothing Then


                ' Layout of the shared parent is suspended while the other panels hide and this
                ' one shows. The matching ResumeLayout runs in the non-Nothing branch at the end.
                EnablePanel.Parent.SuspendLayout()

            End If

            For Each c In ary
                If c Is EnablePanel Then
                    Continue For
                End If



                If c.Visible Then
                    c.Visible = False
                End If
            Next

            If SubListCtrlPanel IsNot Nothing Then
                If SubListCtrlPanel.Visible <> SubListControlVisible Then
                    SubListCtrlPanel.Visible = SubListControlVisible
                End If
            End If


            If EnablePanel Is Nothing Then
                GroupBox.Text = "操作が選択されていません。"
            Else

                If Not EnablePanel.Visible Then
                    EnablePanel.Visible = True
                End If
                EnablePanel.Parent.ResumeLayout()
            End If

        End Sub
    End Class

    ''' <summary>
    ''' Holds the panel chosen by the last TreeView_AfterSelectImpl run, or Nothing when the
    ''' selected node maps to no panel.
    ''' </summary>
    Private CurrentViewPanel As Control = Nothing
 Private ReadOnly TreeViewSelChangedHandler As New Logic.UniqueEvents(Of TreeViewEventArgs)
    Private Sub TreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView.AfterSelect
        TreeViewSelChangedHandler.Invoke(sender, e)
    End Sub

    ''' <summary>
    ''' All list buttons and label editing start off. Selecting a group node enables only New.
    ''' Selecting a preset child enables all four buttons plus label editing, which the F2 key and
    ''' AfterLabelEdit depend on. iSelect is True only for a group node and controls the sub list
    ''' panel.
    ''' </summary>
    Private Sub TreeView_AfterSelectImpl(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

        CurrentViewPanel = Nothing
        Me.ListNew.Enabled = False
        Me.ListDel.Enabled = False
        Me.ListUp.Enabled = False
        Me.ListDown.Enabled = False
        Me.TreeView.LabelEdit = False
        Dim iSelect As Boolean = False
        If Me.TreeView.SelectedNode IsNot Nothing AndAlso Me.TreeView.SelectedNode.IsSelected Then
            For Each PN In ListControlNode
                If Me.TreeView.SelectedNode Is PN Then
                    iSelect = True
                    Me.ListNew.Enabled = True
                    Exit For
                ElseIf Me.TreeView.SelectedNode.Parent Is PN Then
                    Me.ListNew.Enabled = True
                    Me.ListDel.Enabled = True
                    Me.ListUp.Enabled = True
                    Me.ListDown.Enabled = True
                    Me.TreeView.LabelEdit = True
                    Exit For
                End If
            Next

            ' Checks run in this order: message nodes, then config panels, then preset children
            ' looked up by node Name. A child whose name has no preset raises
            ' ApplicationException, because tree and collection must match.
            If ConfigMessage.ContainsKey(Me.TreeView.SelectedNode) Then
                Me.SettingBasePanel.Text = Me.TreeView.SelectedNode.Text
                ConfigMessagePanel1.Message = ConfigMessage(Me.TreeView.SelectedNode)
                CurrentViewPanel = Me.ConfigMessagePanel1

            ElseIf ConfigSelect.ContainsKey(Me.TreeView.SelectedNode) Then

                'Config (Root)
                Me.SettingBasePanel.Text = Me.TreeView.SelectedNode.Text


                ConfigSelect(Me.TreeView.SelectedNode).AppBase = Me.AppBase
                CurrentViewPanel = ConfigSelect(Me.TreeView.SelectedNode)


            ElseIf Me.TreeView.SelectedNode.Parent Is Me.ArchiveTaskNode Then

                Dim T As AppBase.ArchiveTaskPreset = Me.AppBase.ArchiveTaskPresets(Me.TreeView.SelectedNode.Name)

                If T IsNot Nothing Then
                    Me.SettingBasePanel.Text = T.Name
                    Me.PresetArchiveTaskPanelControl1.CurrentPreset = T
                    CurrentViewPanel = Me.PresetArchiveTaskPanelControl1
                Else
                    Throw New ApplicationException()
                End If

            ElseIf Me.TreeView.SelectedNode.Parent Is Me.EntryTaskNode Then

                Dim T As AppBase.EntryTaskPreset = Me.AppBase.EntryTaskPresets(Me.TreeView.SelectedNode.Name)
                If T IsNot Nothing Then
                    Me.SettingBasePanel.Text = T.Name
                    Me.PresetEntryTaskPanelControl1.CurrentPreset = T
                    CurrentViewPanel = Me.PresetEntryTaskPanelControl1
                Else
                    Throw New ApplicationException()
                End If

            End If
        End If


        ' For example, selecting ArchiveTaskNode finds it in ConfigSelect, so
        ' ConfigArchiveTaskPanel shows with the sub list panel visible. Selecting one of its
        ' children shows PresetArchiveTaskPanelControl1 and hides the sub list panel.
        SettingPanels.Switch(CurrentViewPanel, iSelect)

        If CurrentViewPanel Is Me.PresetArchiveTaskPanelControl1 Then
            Me.PresetArchiveTaskPanelControl1.SizeEventEnable = True
        End If
    End Sub

    ''' <summary>
    ''' A Nothing label means the user cancelled the edit. Otherwise the edit is cancelled up front
    ''' and accepted only at the end, so a duplicate sibling name or a node without a preset keeps
    ''' its old text. On success, both the preset's Name and the node's Name key take the new label.
    ''' </summary>
    Private Sub TreeView_AfterLabelEdit(sender As Object, e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView.AfterLabelEdit
        If e.Label Is Nothing Then
            Return
        End If

        e.CancelEdit = True


        Dim TT As Logic.INamed
        ' Compares against the keys of the other siblings only. Renaming a node to its own name is
        ' allowed, while taking another sibling's name is refused with a message.
        For Each Sibling As TreeNode In e.Node.Parent.Nodes
            If Sibling IsNot e.Node AndAlso _
                Sibling.Name = e.Label Then
                MsgBox("Please Unique Name")
                Return
            End If
        Next

        TT = Nothing
        If e.Node.Parent Is Me.ArchiveTaskNode Then
            TT = Me.AppBase.ArchiveTaskPresets(e.Node.Name)
        ElseIf e.Node.Parent Is Me.EntryTaskNode Then
            TT = Me.AppBase.EntryTaskPresets(e.Node.Name)

        End If
        If TT Is Nothing Then
            Return
        End If

        TT.Name = e.Label

        e.Node.Name = e.Label
        e.CancelEdit = False

    End Sub

    ''' <summary>
    ''' F2 starts in-place renaming only when TreeView_AfterSelectImpl has enabled LabelEdit, which
    ''' it does for preset children alone.
    ''' </summary>
    Private Sub TreeView_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TreeView.KeyUp

        Select Case e.KeyData
            Case Keys.F2
                If Me.TreeView.SelectedNode IsNot Nothing AndAlso _
                    Me.TreeView.SelectedNode.IsSelected AndAlso _
                    Me.TreeView.LabelEdit Then
                    Me.TreeView.SelectedNode.BeginEdit()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Acts when a group node or one of its children is selected. It suggests the first free name
    ''' of the form "NewPreset" &amp; i. With NewPreset1 and NewPreset2 taken, the loop stops at i =
    ''' 3 and offers NewPreset3. Cancel or empty input does nothing. A whitespace-only or existing
    ''' name shows a message and adds nothing.
    ''' </summary>
    Private Sub PresetNew_Click(sender As Object, e As System.EventArgs) Handles ListNew.Click, SubListNew.Click


        If Me.TreeView.SelectedNode.Parent Is Me.ArchiveTaskNode Or _
            Me.TreeView.SelectedNode Is Me.ArchiveTaskNode Then

            Dim i As Int64 = 1

            Do While Me.AppBase.ArchiveTaskPresets("NewPreset" & i) IsNot Nothing
                i += 1
            Loop

            Dim s As String = InputBox("新しいプリセットの名前を設定して下さい。", "プリセットの新規追加", "NewPreset" & i)
            If Not String.IsNullOrEmpty(s) Then
                If String.IsNullOrWhiteSpace(s) Then
                    MsgBox("空白以外の名前を入力してください。")
                Else
                    If Me.AppBase.ArchiveTaskPresets(s) IsNot Nothing Then
                        MsgBox(s & "は既に存在します。新しい名前を設定して下さい。")
                    Else
                        ' The node is added only when the collection's Add returns True, so the
                        ' tree gets no node for a preset the collection refused.
                        If Me.AppBase.ArchiveTaskPresets.Add(New AppBase.ArchiveTaskPreset(s, Nothing)) Then
                            Dim PT As New TreeNode(s)
                            PT.Name = s

                            ' The handler list is emptied around the insert and then gets
                            ' TreeView_AfterSelectImpl back. This keeps the insert from running
                            ' the selection logic.
                            TreeViewSelChangedHandler.Clear()
                            Me.ArchiveTaskNode.Nodes.Add(PT)
                            TreeViewSelChangedHandler.Add(AddressOf TreeView_AfterSelectImpl)

                            ' The handler is back in place here, so selecting the new node runs
                            ' the normal selection path and shows the new preset's panel.
                            Me.TreeView.SelectedNode = PT
                        End If
                    End If
                End If

            End If
        ElseIf Me.TreeView.SelectedNode.Parent Is Me.EntryTaskNode Or _
            Me.TreeView.SelectedNode Is Me.EntryTaskNode Then
            Dim i As Int64 = 1

            Do While Me.AppBase.EntryTaskPresets("NewPreset" & i) IsNot Nothing
                i += 1
            Loop

            Dim s As String = InputBox("新しいプリセットの名前を設定して下さい。", "プリセットの新規追加", "NewPreset" & i)
            If Not String.IsNullOrEmpty(s) Then
                If String.IsNullOrWhiteSpace(s) Then
                    MsgBox("空白以外の名前を入力してください。")
                ElseIf Not Me.AppBase.EntryTaskPresets(s) Is Nothing Then
                    MsgBox(s & "は既に存在します。新しい名前を設定して下さい。")
                Else
                    If Me.AppBase.EntryTaskPresets.Add(New AppBase.EntryTaskPreset(s, Nothing)) Then
                        Dim PT As New TreeNode(s)
                        PT.Name = s

                        TreeViewSelChangedHandler.Clear()
                        Me.EntryTaskNode.Nodes.Add(PT)
                        TreeViewSelChangedHandler.Add(AddressOf TreeView_AfterSelectImpl)

                        Me.TreeView.SelectedNode = PT
                    End If
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Asks for OK or Cancel before removing anything. The tree node is removed before the preset.
    ''' A selected child with no matching preset raises ApplicationException.
    ''' </summary>
    Private Sub PresetDel_Click(sender As Object, e As System.EventArgs) Handles ListDel.Click
        If Me.TreeView.SelectedNode Is Nothing Then
            Return
        End If


        If Me.TreeView.SelectedNode.Parent Is Me.ArchiveTaskNode Then
            Dim PT As AppBase.ArchiveTaskPreset = Me.AppBase.ArchiveTaskPresets(Me.TreeView.SelectedNode.Name)
            If PT IsNot Nothing Then
                If MsgBox("既存のプリセット " & PT.Name & " を削除しますか？", _
                    MsgBoxStyle.OkCancel, "プリセットの削除") <> MsgBoxResult.Ok Then
                    Return
                End If
                Me.ArchiveTaskNode.Nodes.Remove(Me.TreeView.SelectedNode)
                Me.AppBase.ArchiveTaskPresets.Remove(PT.Name)
            Else
                Throw New ApplicationException
            End If
        ElseIf Me.TreeView.SelectedNode.Parent Is Me.EntryTaskNode Then
            Dim PT As AppBase.EntryTaskPreset = Me.AppBase.EntryTaskPresets(Me.TreeView.SelectedNode.Name)
            If PT IsNot Nothing Then
                If MsgBox("既存のプリセット " & PT.Name & " を削除しますか？", _
                    MsgBoxStyle.OkCancel, "プリセットの削除") <> MsgBoxResult.Ok Then
                    Return
                End If

                Me.EntryTaskNode.Nodes.Remove(Me.TreeView.SelectedNode)
                Me.AppBase.EntryTaskPresets.Remove(PT.Name)
            Else
                Throw New ApplicationException
            End If
        End If
        ' When the removed node was the last of its group, Mono clears the selection without raising
        ' AfterSelect, which would leave the deleted preset on show and the buttons enabled.
        TreeView_AfterSelectImpl(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Moves the selected preset one place earlier in both the AppBase list and the tree. On the
    ''' first child, i = -1 and nothing moves. For example, the child at index 2 is removed and
    ''' reinserted at 1 in both places.
    ''' </summary>
    Private Sub PresetUp_Click(sender As Object, e As System.EventArgs) Handles ListUp.Click


        If Me.TreeView.SelectedNode Is Nothing Then
            Return
        End If

        Dim i As Int32
        Dim SN As TreeNode = Me.TreeView.SelectedNode
        i = SN.Index - 1

        If Me.TreeView.SelectedNode.Parent Is Me.ArchiveTaskNode Then

            If i < 0 Or Me.ArchiveTaskNode.Nodes.Count - 1 < i Then
                Return
            End If
            Dim PT As AppBase.ArchiveTaskPreset = Me.AppBase.ArchiveTaskPresets(SN.Text)

            If PT Is Nothing Then
                Return
            End If

            ' The preset is removed by name and reinserted at i, so the collection order follows
            ' the tree order.
            Me.AppBase.ArchiveTaskPresets.Remove(PT.Name)

            Me.AppBase.ArchiveTaskPresets.Insert(PT, i)

            TreeViewSelChangedHandler.Clear()
            Me.ArchiveTaskNode.Nodes.Remove(SN)
            Me.ArchiveTaskNode.Nodes.Insert(i, SN)

            ' Selection is restored while the handler list is empty, so the panel for the same
            ' preset is not rebuilt.
            Me.TreeView.SelectedNode = SN

            TreeViewSelChangedHandler.Add(AddressOf TreeView_AfterSelectImpl)

        ElseIf Me.TreeView.SelectedNode.Parent Is Me.EntryTaskNode Then

            If i < 0 Or Me.EntryTaskNode.Nodes.Count - 1 < i Then
                Return
            End If
            Dim PT As AppBase.EntryTaskPreset = Me.AppBase.EntryTaskPresets(SN.Text)

            If PT Is Nothing Then
                Return
            End If

            Me.AppBase.EntryTaskPresets.Remove(PT.Name)

            Me.AppBase.EntryTaskPresets.Insert(PT, i)

            TreeViewSelChangedHandler.Clear()
            Me.EntryTaskNode.Nodes.Remove(SN)
            Me.EntryTaskNode.Nodes.Insert(i, SN)

            Me.TreeView.SelectedNode = SN

            TreeViewSelChangedHandler.Add(AddressOf TreeView_AfterSelectImpl)

        End If

    End Sub

    ''' <summary>
    ''' Works the same way as PresetUp_Click, with i = Index + 1. On the last child, i equals
    ''' Nodes.Count, the range check rejects it and nothing moves. For example, with three children,
    ''' the child at index 1 moves to index 2.
    ''' </summary>
    Private Sub PresetDown_Click(sender As Object, e As System.EventArgs) Handles ListDown.Click

        If Me.TreeView.SelectedNode Is Nothing Then
            Return
        End If

        Dim i As Int32
        Dim SN As TreeNode = Me.TreeView.SelectedNode
        i = SN.Index + 1
        If Me.TreeView.SelectedNode.Parent Is Me.ArchiveTaskNode Then

            If i < 0 Or Me.ArchiveTaskNode.Nodes.Count - 1 < i Then
                Return
            End If
            Dim PT As AppBase.ArchiveTaskPreset = Me.AppBase.ArchiveTaskPresets(SN.Text)

            If PT Is Nothing Then
                Return
            End If

            Me.AppBase.ArchiveTaskPresets.Remove(PT.Name)

            Me.AppBase.ArchiveTaskPresets.Insert(PT, i)

            TreeViewSelChangedHandler.Clear()
            Me.ArchiveTaskNode.Nodes.Remove(SN)
            Me.ArchiveTaskNode.Nodes.Insert(i, SN)

            Me.TreeView.SelectedNode = SN

            TreeViewSelChangedHandler.Add(AddressOf TreeView_AfterSelectImpl)


        ElseIf Me.TreeView.SelectedNode.Parent Is Me.EntryTaskNode Then

            If i < 0 Or Me.EntryTaskNode.Nodes.Count - 1 < i Then
                Return
            End If
            Dim PT As AppBase.EntryTaskPreset = Me.AppBase.EntryTaskPresets(SN.Text)

            If PT Is Nothing Then
                Return
            End If

            Me.AppBase.EntryTaskPresets.Remove(PT.Name)

            Me.AppBase.EntryTaskPresets.Insert(PT, i)

            TreeViewSelChangedHandler.Clear()
            Me.EntryTaskNode.Nodes.Remove(SN)
            Me.EntryTaskNode.Nodes.Insert(i, SN)

            Me.TreeView.SelectedNode = SN

            TreeViewSelChangedHandler.Add(AddressOf TreeView_AfterSelectImpl)

        End If

    End Sub
End Class
