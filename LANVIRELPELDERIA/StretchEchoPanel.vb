' A log panel that shows entries from the AppBase echo log in a filtered, data-bound grid and
' copies Status and StatusDescription messages into two status labels. Setting AppBase wires
' everything: it unhooks the previous AppendLog handler, builds the type-filter and column menus,
' applies the saved column layout and splitter distance, sets the BindingSource filter, and
' finally subscribes AppendLog. AppendLog can be raised on any thread and moves itself onto the UI
' thread before adding a row to LogDataSet1.LogTable. Column-width and splitter changes go through
' UniqueEvents holders that are cleared on each reassignment and on Disposed, so they are wired
' only while an AppBase is set. Copy and Save write the displayed columns in display order, with
' values joined by spaces.
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms

Partial Public Class StretchEchoPanel
    Public Sub New()
        InitializeComponent()

        idxColTime = Log.Columns("TimeDataGridViewTextBoxColumn").Index
        idxColType = Log.Columns("TypeDataGridViewTextBoxColumn").Index
        idxColLog = Log.Columns("TextDataGridViewTextBoxColumn").Index

        ' LogTypeNameLength ends as the length of the longest LogType name. LogCopy_Click
        ' multiplies it by the selected row count to size its StringBuilder. For example, names of
        ' 6 and 17 characters give 17.
        LogTypeNameLength = 0
        For Each p As String In System.Enum.GetNames(GetType(AppBase.AppendLogArgs.LogType))
            LogTypeNameLength = Math.Max(LogTypeNameLength, p.Length)
        Next
    End Sub

    Private m_AppBase As AppBase
    Public Property AppBase As AppBase
        Get
            Return m_AppBase
        End Get
        Set(ByVal value As AppBase)
            ' Unhooking first means that reassigning the property never leaves AppendLog
            ' subscribed to two echo sources.
            If m_AppBase IsNot Nothing Then
                m_AppBase.Echoing.Log.Remove(AddressOf AppendLog)
            End If

            ' Both handler sets are emptied before the layout is applied below. Width or splitter
            ' events raised by Apply or by setting SplitterDistance therefore find no handler and
            ' are not written back into the config being read. The handlers are added again only
            ' after that setup.
            ColumnLayoutChanged.Clear()
            StatusSplit_SplitterMovedHandler.Clear()

            m_AppBase = value

            ' A Nothing value leaves the panel detached, with no log subscription and no layout
            ' handlers.
            If value Is Nothing Then
                Exit Property
            End If

            ' A new filter menu is built for each AppBase. LogContextMenu_Opening adds it to the
            ' context menu when the menu is first opened.
            LogFilter1 = New LogFilterMenu("TypeFilter", Me.AppBase, BindingSource1)

            Me.Log.ContextMenuStrip = New Logic.DataGridViewUtility.ColumnVisibleControlMenu({"TextDataGridViewTextBoxColumn"}, Me.AppBase.Config.LogListColumnInf, Me.LogContextMenu, New ToolStripMenuItem() {Me.LogFilter1})

            Me.AppBase.Config.LogListColumnInf.Apply(Log)

            ' Only the splitter distance saved for the Normal state is restored here. A saved
            ' value of zero or less counts as unrecorded, so the designer distance is kept.
            If Me.AppBase.Config.WindowSize.ContainsKey(FormWindowState.Normal) Then
                With Me.AppBase.Config.WindowSize(FormWindowState.Normal)
                    If 0 < .StatusSplitDistance Then
                        StatusSplit.SplitterDistance = .StatusSplitDistance
                    End If
                End With
            End If

            ' A type is shown when its LogFilter entry is True or unset. With types A, B and C and
            ' only C set to False, the filter becomes "Type = 'A' OR Type = 'B'". When all types
            ' are shown, or none are, the filter stays Nothing and every row is displayed.
            Dim ShownTypes As New List(Of String)
            Dim LogTypes() As AppBase.AppendLogArgs.LogType = [Enum].GetValues(GetType(AppBase.AppendLogArgs.LogType))
            For Each k As AppBase.AppendLogArgs.LogType In LogTypes
                If If(Me.AppBase.Config.LogFilter(k), True) Then
                    ShownTypes.Add("Type = '" & k.ToString & "'")
                End If
            Next
            Dim LogFilterString As String = Nothing
            If 0 < ShownTypes.Count And Not ShownTypes.Count = LogTypes.Length Then
                LogFilterString = String.Join(" OR ", ShownTypes)
            End If
            ' The filter is compared before it is assigned, so an unchanged filter does not reset
            ' the bound list.
            If Not String.Equals(BindingSource1.Filter, LogFilterString) Then
                BindingSource1.Filter = LogFilterString
            End If

            ColumnLayoutChanged.Add(AddressOf Log_ColumnWidthChangedImpl)
            StatusSplit_SplitterMovedHandler.Add(AddressOf StatusSplit_SplitterMovedImpl)

            ' The log is subscribed last, so no entry is appended before the filter and layout are
            ' in place.
            Me.AppBase.Echoing.Log.Add(AddressOf AppendLog)
        End Set
    End Property

    Private ReadOnly idxColTime As Integer, idxColType As Integer, idxColLog As Integer
    Private ReadOnly ColumnLayoutChanged As New Logic.UniqueEvents(Of DataGridViewColumnEventArgs)
    Private ReadOnly LogTypeNameLength As Integer
    Private ReadOnly StatusSplit_SplitterMovedHandler As New Logic.UniqueEvents(Of SplitterEventArgs)
    Private LogFilter1 As LogFilterMenu

    ''' <summary>
    ''' ログ欄1行のパディング込みの高さを計算し、分割線の最大可動域を算出する
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property SingleLinePermitHeight As Integer
        Get
            ' This adds the split container's height, the top and bottom 3D borders and two row
            ' heights. With a height of 22, a border of 2 and a row of 22, the result is 22 + 4 +
            ' 44 = 70. Log_Resize uses the same formula with one row for MinimumSize.
            Return StatusSplit.Height + SystemInformation.Border3DSize.Height * 2 + Log.RowTemplate.Height * 2
        End Get
    End Property

#Region "ログ記録イベント"
    ''' <summary>
    ''' ログを追加する
    ''' </summary>
    ''' <param name="e"></param>
    Private Sub AppendLog(ByVal e As AppBase.AppendLogArgs)
        ' Invoke is synchronous, so the logging thread waits until the row has been added on the
        ' UI thread.
        If Me.InvokeRequired Then
            Me.Invoke(New Logic.Echoes(Of AppBase.AppendLogArgs).Handler(AddressOf AppendLog), e)
            Exit Sub
        End If

        ' Blank Status, StatusDescription and ProgressOutline entries are kept out of the grid.
        ' Blank entries of the other types are still logged.
        Dim isValid As Boolean = True
        Select Case e.t
            Case AppBase.AppendLogArgs.LogType.Status, _
                 AppBase.AppendLogArgs.LogType.StatusDescription, _
                 AppBase.AppendLogArgs.LogType.ProgressOutline
                isValid = Not String.IsNullOrWhiteSpace(e.Log)
        End Select

        If isValid Then
            ' This stays -1 unless nothing is selected or only the last row is selected. The grid
            ' therefore follows new entries only then and does not move a user who is reading
            ' older rows. It falls back to column 0 when there is no current cell.
            Dim PriorScrolledColumn As Integer = -1
            If Not Log Is Nothing Then
                If Log.SelectedRows Is Nothing OrElse Log.SelectedRows.Count = 0 OrElse _
                   Log.SelectedRows.Count = 1 And Log.SelectedRows(0).Index = Log.RowCount - 1 Then
                    PriorScrolledColumn = 0
                    If Not Log.CurrentCell Is Nothing Then
                        PriorScrolledColumn = Log.CurrentCell.ColumnIndex
                    End If
                End If
            End If

            ' The timestamp is taken when the row is added on the UI thread, not when the entry
            ' was raised.
            LogDataSet1.LogTable.AddLogTableRow(System.DateTime.Now, e.t.ToString, e.Log)

            ' The current column is kept while the current cell moves to the new last row. A row
            ' of a filtered-out type may leave the grid empty, with no row to move to.
            If 0 <= PriorScrolledColumn AndAlso 0 < Log.Rows.Count Then
                Log.CurrentCell = Log(PriorScrolledColumn, Log.Rows.Count - 1)
                Logic.DataGridViewUtility.ScrollTo(Log.Rows(Log.Rows.Count - 1))
            End If
        End If

        ' The labels are updated even when the row was skipped, so a blank Status entry clears the
        ' Status label.
        Select Case e.t
            Case AppBase.AppendLogArgs.LogType.Status
                If Status IsNot Nothing Then
                    Status.Text = e.Log
                End If
            Case AppBase.AppendLogArgs.LogType.StatusDescription
                If StatusDescription IsNot Nothing Then
                    StatusDescription.Text = e.Log
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Only data cells are painted here, and header cells (RowIndex -1) keep the default painting.
    ''' When several rows are selected, the focus rectangle is left out so that only the selection
    ''' highlight shows.
    ''' </summary>
    Private Sub Log_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Log.CellPainting
        Dim PaintParts As DataGridViewPaintParts = e.PaintParts
        If 0 <= e.RowIndex Then
            If 1 < Log.SelectedRows.Count Then
                PaintParts = PaintParts And (Not DataGridViewPaintParts.Focus)
            End If
            e.Paint(e.CellBounds, PaintParts)
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' 幅が列を描画するごとに呼ばれるので間引く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Log_ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles Log.ColumnWidthChanged
        ' ColumnLayoutChanged holds Log_ColumnWidthChangedImpl only while an AppBase is set, so
        ' width changes made during setup or after detaching are not stored.
        ColumnLayoutChanged.Invoke(sender, e)
    End Sub
    Private Sub Log_ColumnWidthChangedImpl(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
        ' This records the current column layout into LogListColumnInf. It is the counterpart of
        ' Apply in the AppBase setter.
        Me.AppBase.Config.LogListColumnInf.Present(Log)
    End Sub
    ''' <summary>
    ''' This undoes the wiring done by the AppBase setter, so the echo source no longer holds
    ''' AppendLog after the panel is disposed.
    ''' </summary>
    Private Sub StretchEchoPanel_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If AppBase IsNot Nothing Then
            AppBase.Echoing.Log.Remove(AddressOf AppendLog)
        End If
        StatusSplit_SplitterMovedHandler.Clear()
        ColumnLayoutChanged.Clear()
    End Sub

    Private Sub LogClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogClear.Click
        ' Clearing the table empties the grid through the binding, but the status labels keep
        ' their text.
        LogDataSet1.LogTable.Clear()
    End Sub

    Private Function LogDisplayedColumnIndex() As List(Of Integer)
        Dim s As New List(Of Integer)
        If Log IsNot Nothing Then
            ' GetFirstColumn and GetNextColumn always return Nothing on Mono, so the columns are
            ' gathered and put in display order here.
            For Each col As DataGridViewColumn In Log.Columns
                If col.Visible AndAlso col.Displayed Then s.Add(col.Index)
            Next
            ' The comparison subtracts display indices, so columns end up left to right as shown.
            ' For example, columns with DisplayIndex 2 and 0 sort as the DisplayIndex 0 column
            ' first.
            s.Sort(Function(a, b) Log.Columns(a).DisplayIndex - Log.Columns(b).DisplayIndex)
        End If
        Return s
    End Function
    ''' <summary>
    ''' This copies the selected rows, one line per row. Cells whose value is Nothing are skipped,
    ''' so later values shift left on that line.
    ''' </summary>
    Private Sub LogCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogCopy.Click
        Dim Column As List(Of Integer) = LogDisplayedColumnIndex()
        If 0 < Column.Count Then
            Dim s As New System.Text.StringBuilder(LogTypeNameLength * Log.SelectedRows.Count)
            Dim OutputStr As New List(Of String)
            Dim sorted As New List(Of Integer)
            For Each iRow As DataGridViewRow In Log.SelectedRows
                sorted.Add(iRow.Index)
            Next
            ' Sorting the row indices makes the copied text follow grid order, whatever order the
            ' rows were selected in.
            sorted.Sort()
            For Each i As Integer In sorted
                OutputStr.Clear()
                Dim r As DataGridViewRow = Log.Rows(i)
                For Each j As Integer In Column
                    If r.Cells(j).Value IsNot Nothing Then
                        OutputStr.Add(r.Cells(j).Value.ToString)
                    End If
                Next
                s.AppendLine(String.Join(" ", OutputStr))
            Next
            ' When no row is selected, nothing is appended and the clipboard is left untouched.
            If 0 < s.Length Then
                Clipboard.SetText(s.ToString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every row in Log.Rows is saved, meaning the rows that pass the current type filter, whether
    ''' or not they are selected.
    ''' </summary>
    Private Sub LogSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogSave.Click
        Dim Column As List(Of Integer) = LogDisplayedColumnIndex()
        If 0 < Column.Count Then
            Dim SaveFileDialog1 As New SaveFileDialog
            With SaveFileDialog1
                ' The default file name is a timestamp to the second in the "yyyyMMdd_HHmmss"
                ' format plus ".txt".
                .FileName = Now.ToString("yyyyMMdd_HHmmss") + ".txt"
                '初期表示するディレクトリ
                '最後に出力したファイル
                '最後にインポートしたファイル
                'プロジェクトルート
                'パスが記録される有名なディレクトリ
                ' The separator keeps GetDirectoryRoot from throwing where the System folder is empty (Mono).
                Dim pathroots As Logic.FileSystem.Path() = { _
                    New Logic.FileSystem.Path(Me.AppBase.Config.Locations.LastLogPath).Parent, _
                    Me.AppBase.Config.ExportableGroup.LastExportedPath.Parent, _
                    Me.AppBase.Config.ExportableGroup.LastImportedPath.Parent, _
                    Me.AppBase.Config.Path.Parent, _
                    CType(IO.Directory.GetDirectoryRoot(Environment.GetFolderPath(Environment.SpecialFolder.System) & IO.Path.DirectorySeparatorChar), Logic.FileSystem.Path)}

                ' The first existing directory in the array's order becomes the starting folder.
                ' The root of the System folder's drive is the last choice.
                For Each pathroot As Logic.FileSystem.Path In pathroots
                    If pathroot IsNot Nothing AndAlso pathroot.DirectoryExists() Then
                        .InitialDirectory = pathroot.ToString()
                        Exit For
                    End If
                Next

                .Filter = "テキストファイル (*.txt)|*.txt"
                'はじめに選択されるファイルの種類を指定する
                .FilterIndex = 0
                'タイトルの設定
                .Title = "ログの保存"
                'ダイアログを閉じる前に現在のディレクトリを復元するようにする
                .RestoreDirectory = True
                '既に存在するファイル名を指定したときに警告する
                'デフォルトでTrueなので指定する必要はない
                .OverwritePrompt = True
                'ダイアログを表示する
                If .ShowDialog() = DialogResult.OK Then
                    ' Any exception while writing produces one message box. LastLogPath is updated
                    ' only after a successful write, so the next save starts from the last folder
                    ' that worked.
                    Try
                        Using s As New IO.StreamWriter(.FileName, False)
                            Dim OutputStr As New List(Of String)
                            For Each Row As DataGridViewRow In Log.Rows
                                OutputStr.Clear()
                                For Each i As Integer In Column
                                    If Row.Cells(i).Value IsNot Nothing Then
                                        OutputStr.Add(Row.Cells(i).Value.ToString)
                                    End If
                                Next
                                s.WriteLine(String.Join(" ", OutputStr))
                            Next
                        End Using
                        Me.AppBase.Config.Locations.LastLogPath = .FileName()
                    Catch ex As Exception
                        MsgBox("File Writing Failed")
                    End Try
                End If
            End With
        End If
    End Sub
#End Region

#Region "ステータスバー分割線の制御"
    ''' <summary>
    ''' Only the Normal and Maximized states store a distance, each under its own state key, and a
    ''' minimized form is ignored. This code expects WindowSize to already hold an entry for the
    ''' current state.
    ''' </summary>
    Private Sub StatusSplit_SplitterMovedImpl(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs)
        If Me.ParentForm.WindowState = FormWindowState.Normal Or _
           Me.ParentForm.WindowState = FormWindowState.Maximized Then
            Me.AppBase.Config.WindowSize(Me.ParentForm.WindowState).StatusSplitDistance = Me.StatusSplit.SplitterDistance
        End If
    End Sub
    Private Sub StatusSplit_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles StatusSplit.SplitterMoved
        StatusSplit_SplitterMovedHandler.Invoke(sender, e)
    End Sub
#End Region

    ''' <summary>
    ''' The menu has one checkable sub-item per LogType. Opening the drop-down reloads every check
    ''' from the config, so the marks match filter changes made elsewhere.
    ''' </summary>
    Private Class LogFilterMenu
        Inherits ToolStripMenuItem

        Public Sub New(ByVal GrpName As String, ByVal AppBase As AppBase, ByVal bd As BindingSource)
            MyBase.New(GrpName)
            For Each CurLogType As AppBase.AppendLogArgs.LogType In [Enum].GetValues(GetType(AppBase.AppendLogArgs.LogType))
                Me.DropDownItems.Add(New SubItem(AppBase, bd, CurLogType))
            Next
        End Sub

        Protected Overrides Sub OnDropDownOpened(ByVal e As System.EventArgs)
            MyBase.OnDropDownOpened(e)
            If Me.Owner IsNot Nothing Then
                For Each iItem As SubItem In Me.DropDownItems
                    iItem.LoadItem()
                Next
            End If
        End Sub

        Private Class SubItem
            Inherits ToolStripMenuItem

            Private AppBase As AppBase, BindingSource As BindingSource
            Public Sub New(ByVal AppBase As AppBase, ByVal bd As BindingSource, ByVal v As AppBase.AppendLogArgs.LogType)
                Me.Tag = v
                Me.Text = v.ToString
                Me.Name = v.ToString
                Me.BindingSource = bd
                Me.AppBase = AppBase
                Me.CheckOnClick = True
                Me.Checked = True
                ' LogFilter holds a nullable Boolean per type. An unset entry keeps the item
                ' checked, which matches the setter's rule that unset types are shown.
                If AppBase.Config.LogFilter(v) IsNot Nothing Then
                    Me.Checked = AppBase.Config.LogFilter(v)
                End If
            End Sub
            Protected Overrides Sub OnClick(e As System.EventArgs)
                MyBase.OnClick(e)
                If Me.Tag IsNot Nothing AndAlso TypeOf (Me.Tag) Is AppBase.AppendLogArgs.LogType Then
                    ' The new check state is stored first, and the filter is then rebuilt with the
                    ' same rule as the AppBase setter. Both places must stay in step.
                    Me.AppBase.Config.LogFilter(Me.Tag) = Me.Checked

                    Dim ShownTypes As New List(Of String)
                    Dim LogTypes() As AppBase.AppendLogArgs.LogType = [Enum].GetValues(GetType(AppBase.AppendLogArgs.LogType))
                    For Each k As AppBase.AppendLogArgs.LogType In LogTypes
                        If If(Me.AppBase.Config.LogFilter(k), True) Then
                            ShownTypes.Add("Type = '" & k.ToString & "'")
                        End If
                    Next
                    Dim LogFilterString As String = Nothing
                    If 0 < ShownTypes.Count And Not ShownTypes.Count = LogTypes.Length Then
                        LogFilterString = String.Join(" OR ", ShownTypes)
                    End If
                    If Not String.Equals(BindingSource.Filter, LogFilterString) Then
                        BindingSource.Filter = LogFilterString
                    End If
                End If
            End Sub
            Public Sub LoadItem()
                If TypeOf (Me.Tag) Is AppBase.AppendLogArgs.LogType Then
                    Me.Checked = True
                    If Me.AppBase.Config.LogFilter(Me.Tag) IsNot Nothing Then
                        Me.Checked = Me.AppBase.Config.LogFilter(Me.Tag)
                    End If
                End If
            End Sub
        End Class
    End Class

    Private Sub StretchEchoPanel_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The column headers are hidden once the panel is shorter than its minimum height plus the
        ' header height.
        Log.ColumnHeadersVisible = Me.Height >= (Me.MinimumSize.Height + Log.ColumnHeadersHeight)

        ' When there is also no room for a horizontal scrollbar, only the vertical one is kept.
        ' The current cell is then scrolled back into view after the resize.
        If Me.Height <= (Me.MinimumSize.Height + Log.ColumnHeadersHeight + SystemInformation.HorizontalScrollBarHeight) Then
            Log.ScrollBars = ScrollBars.Vertical
        Else
            Log.ScrollBars = ScrollBars.Both
        End If
        Log.Refresh()

        Logic.DataGridViewUtility.ScrollTo(Log.CurrentCell)
    End Sub
    Private Sub Log_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Log.Enter
        ' Selection uses the system highlight colours while the grid has focus and the plain
        ' control colours when it does not.
        Log.DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText
        Log.DefaultCellStyle.SelectionBackColor = SystemColors.Highlight
    End Sub

    Private Sub Log_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Log.Leave
        Log.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText
        Log.DefaultCellStyle.SelectionBackColor = SystemColors.Control
    End Sub

    Private Sub Log_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Log.Resize
        ' The minimum height is set to the split container plus borders plus one row, and the
        ' width is kept. The panel therefore can never hide the last visible log line.
        Me.MinimumSize = New System.Drawing.Size(Me.MinimumSize.Width, StatusSplit.Height + SystemInformation.Border3DSize.Height * 2 + Log.RowTemplate.Height)
    End Sub

    Private Sub LogContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles LogContextMenu.Opening
        ' Checking Contains adds the filter menu only once, even though the context menu opens
        ' many times.
        If Not LogContextMenu.Items.Contains(LogFilter1) Then
            LogContextMenu.Items.Add(LogFilter1)
        End If
    End Sub
End Class
