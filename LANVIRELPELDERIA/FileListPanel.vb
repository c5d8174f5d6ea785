' Shows archive files as rows of a grid, each backed by a FileListItem that pairs the row with the
' scan data for its path, and sends the paths of selected rows to the application's main task for
' scanning, CRC checks and planned execution. Rows are added by drag and drop through
' FileList_AddRow, which records each item in a path-keyed collection and in a per-folder index,
' and leave through FileList_RemoveRow, which undoes both. Scan results come back through the
' AppBase echo ArchiveItemScan, replace the item's ScanResult and are drawn by
' PresentScanResultToRow, which the context-menu actions that change a ScanResult also call
' afterwards. Grid events reach their real handlers through two handler lists filled only while
' AppBase is assigned, and the Load handler has to run before any row work because it caches the
' column indices.
Imports Logic.Collections
Imports Logic.DataGridViewUtility
Imports Logic.FileSystem
Imports Logic.TypeUtility
Imports Logic.WinAPI
Imports System.IO
Imports Logic.Gui.Win32

''' <summary>
''' Implements IAppBase so the host can hand it the shared AppBase; until that happens the grid
''' events routed through ColumnLayoutChanged and CellValueChanged have no handlers from this class
''' and the grid has no context menu.
''' </summary>
Public Class FileListPanel : Implements IAppBase

#Region "コンストラクタ"
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Sub New()
        MyBase.New()
        ' デザイナーで初期化されたコンポーネントを追加します。
        InitializeComponent()
    End Sub
#End Region

#Region "定数"

#End Region

#Region "変数"
    ''' <summary>
    ''' Column positions in lstFile, looked up by column name in FileListPanel_Load; cell accesses
    ''' go through these instead of fixed numbers, so the designer's column order can change without
    ''' touching the code. They hold meaningful values only after Load has run.
    ''' </summary>
    Private idxColPlan As Integer
    Private idxColPresetName As Integer
    Private idxColDeleteTarget As Integer
    Private idxColName As Integer
    Private idxColFolder As Integer
    Private idxColPath As Integer
    Private idxColByteSize As Integer
    Private idxColDCreated As Integer
    Private idxColDLastAccess As Integer
    Private idxColDLWrited As Integer
    Private idxColLast As Integer

    ''' <summary>
    ''' Listed items keyed by their full path; this is the lookup the handlers use to get from a
    ''' row's path cell back to its FileListItem, and FileList_AddRow uses it to refuse a second row
    ''' for a path already listed.
    ''' </summary>
    Private dicFileList As New KeyBase(Of String).Collection(Of FileListPanel.FileListItem)
    ''' <summary>
    ''' The same items grouped by parent directory as returned by Path.GetDirectoryName.
    ''' FileList_AddRow appends to the group, creating it when the key is absent or maps to Nothing,
    ''' and FileList_RemoveRow takes the matching item out and removes the group once it is empty,
    ''' so no empty lists stay behind.
    ''' </summary>
    Private dicFileListFromDir As New Dictionary(Of String, List(Of FileListPanel.FileListItem))
#End Region


#Region "プロパティー"
    ''' <summary>
    ''' Indirection between the grid's events and their real handlers: lstFile_ColumnLayoutChanged
    ''' and lstFile_CellValueChanged only invoke these, and the AppBase setter fills them.
    ''' PresentScanResultToRow takes the cell-value handler out of CellValueChanged while it writes
    ''' cells and puts it back afterwards.
    ''' </summary>
    Private ColumnLayoutChanged As New Logic.UniqueEvents(Of DataGridViewColumnEventArgs)
    Private CellValueChanged As New Logic.UniqueEvents(Of DataGridViewCellEventArgs)
    Private m_AppBase As AppBase = Nothing
    Public Property AppBase As AppBase Implements IAppBase.AppBase
        Get
            Return Me.m_AppBase
        End Get
        Set(value As AppBase)
            ' Everything tied to the previous AppBase is detached first, so reassigning the
            ' property does not stack a second subscription of each handler; assigning Nothing, as
            ' the Disposed handler does, stops after this detach with all hooks cleared.
            Me.ColumnLayoutChanged.Clear()
            Me.CellValueChanged.Clear()
            Me.lstFile.ContextMenuStrip = Nothing
            If Me.m_AppBase IsNot Nothing Then
                Me.m_AppBase.Echoing.ArchiveItemScan.Remove(AddressOf Me.ArchiveItemScan)
            End If
            Me.m_AppBase = value
            If Me.m_AppBase Is Nothing Then Exit Property

            ' The saved column layout is applied while both handler lists are still empty and
            ' before the layout handler is added below, so the column changes Apply causes are not
            ' written straight back to the config by lstFile_ColumnLayoutChangedImpl.
            Me.m_AppBase.Config.FileListColumnInf.Apply(Me.lstFile)
            Me.ColumnLayoutChanged.Add(AddressOf Me.lstFile_ColumnLayoutChangedImpl)
            Me.CellValueChanged.Add(AddressOf Me.lstFile_CellValueChangedImpl)

            ' The grid's context menu is a ColumnVisibleControlMenu built from the same column
            ' config around ctxFileList, with colPlan passed by name; it reads AppBase through the
            ' property, which already holds the new value at this point.
            Me.lstFile.ContextMenuStrip = New ColumnVisibleControlMenu(New String() {"colPlan"}, Me.AppBase.Config.FileListColumnInf, Me.ctxFileList, Nothing)

            ' Scan results arrive through this echo; ArchiveItemScan checks InvokeRequired and
            ' moves the work onto the control's thread when needed.
            Me.m_AppBase.Echoing.ArchiveItemScan.Add(AddressOf Me.ArchiveItemScan)
        End Set
    End Property
#End Region


#Region "イベントの取得"

#Region "Form.Disposed" 'ﾌｫｰﾑが破棄された時
    ''' <summary>
    ''' ﾌｫｰﾑが破棄された時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2015/01/27(火) 23:16:21]</remarks>
    Private Sub FileListPanel_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' The delete-target children built in ctxFileList_Opening carry Click handlers and
        ' FileListItem tags; clearing them drops those references, and setting AppBase to Nothing
        ' runs the setter's detach path, which removes ArchiveItemScan from the echo.
        Me.ctxFileListPlanCancelDeleteTarget.DropDownItems.Clear()
        Me.AppBase = Nothing
    End Sub
#End Region

#Region "Form.Load" 'ﾌｫｰﾑを表示する前に発生します。
    ''' <summary>
    ''' ﾌｫｰﾑを表示する前に発生します。
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2015/01/27(火) 23:16:06]</remarks>
    Private Sub FileListPanel_Load(sender As Object, e As EventArgs) Handles Me.Load
        '■リスト図の列インデックス保持
        Me.idxColPlan = lstFile.Columns("colPlan").Index
        Me.idxColPresetName = lstFile.Columns("colPresetName").Index
        Me.idxColDeleteTarget = lstFile.Columns("colDeleteTarget").Index
        Me.idxColName = lstFile.Columns("colName").Index
        Me.idxColFolder = lstFile.Columns("colFolder").Index
        Me.idxColPath = lstFile.Columns("colPath").Index
        Me.idxColByteSize = lstFile.Columns("colByteSize").Index
        Me.idxColDCreated = lstFile.Columns("colDateCreated").Index
        Me.idxColDLastAccess = lstFile.Columns("colDateAccess").Index
        Me.idxColDLWrited = lstFile.Columns("colDateLastWrited").Index
        Me.idxColLast = lstFile.Columns("colLast").Index
        ' The hidden on and off menu items share one Click handler per kind; the Boolean in each
        ' Tag is the value that handler writes, True from the On items and False from the Off
        ' items.
        Me.ctxFileListFileHiddenOn.Tag = True
        Me.ctxFileListFileHiddenOff.Tag = False
        Me.ctxFileListFolderHiddenOn.Tag = True
        Me.ctxFileListFolderHiddenOff.Tag = False

        ' Menu icons come from the shared ShellIcon instance; the three cancel items are later
        ' swapped to their selected variants and back by the MouseEnter and MouseLeave handlers
        ' further down.
        Me.ctxFileListPlanScan.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.START_SCAN)
        Me.ctxFileListPlanCancel.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.CANCEL)
        Me.ctxFileListPlanExecute.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.START_EXEC)
        Me.ctxFileListPlanCancelUserCmd.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.CANCEL_BATCMD)
        Me.ctxFileListPlanCancelIsDelete.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.CANCEL_ISDELETE)
        Me.ctxFileListPlanCancelDeleteTarget.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.CANCEL_HASDELETE)
    End Sub
#End Region


#End Region 'イベントの取得


#Region "リストに行を追加する"
    ''' <summary>
    ''' Returns Nothing just for a null, empty or whitespace path, which lstFile_DragDrop treats as
    ''' a signal to stop; exceptions are rethrown rather than turned into Nothing. A path already in
    ''' dicFileList returns its existing item with no new row; otherwise a row is appended, the item
    ''' is registered in both indexes, and the cells are filled from a first file-information read.
    ''' </summary>
    Private Function FileList_AddRow(ByRef strPath As String) As FileListItem
        If String.IsNullOrWhiteSpace(strPath) Then Return Nothing
        Dim ext = System.IO.Path.GetExtension(strPath)

        Dim itm As FileListItem
        If Me.dicFileList.Contains(strPath) Then
            itm = Me.dicFileList(strPath)
            '行追加されていた場合 - 行追加は行わない。
        Else
            '行追加されていない場合
            Try
                Dim pathParent As String = System.IO.Path.GetDirectoryName(strPath)
                ' Rows.Add returns the new row's index, so the item is bound to the row just
                ' appended at the end of the grid.
                itm = New FileListItem(strPath, Me.lstFile.Rows(Me.lstFile.Rows.Add))   '末尾行追加
                Me.dicFileList.Add(itm, Nothing)
                ' The group is recreated when the key is missing or maps to Nothing; either way
                ' the new item is added to a live list on the next line.
                If Not Me.dicFileListFromDir.ContainsKey(pathParent) OrElse Me.dicFileListFromDir(pathParent) Is Nothing Then
                    Me.dicFileListFromDir(pathParent) = New List(Of FileListItem)
                End If
                Me.dicFileListFromDir(pathParent).Add(itm)
                '行の情報を埋める
                Dim pathf = New Logic.FileSystem.Path(strPath) '分作成時にパス評価されてしまい処理時間600ms遅いので使いまわす

                ' Name and folder come from the Path object while the path cell keeps the original
                ' string; that path cell is the key the other handlers read to find the item
                ' again.
                itm.Row.Cells(Me.idxColName).Value = pathf.Name.ToString
                itm.Row.Cells(Me.idxColFolder).Value = pathf.Parent.Name.ToString
                itm.Row.Cells(Me.idxColPath).Value = strPath
                ' The cell types are fixed before PresentScanResultToRow writes the size and the
                ' three dates; lstFile_CellFormatting then turns an Integer or Long size into text
                ' with ByteSizeString.
                itm.Row.Cells(Me.idxColByteSize).ValueType = GetType(Integer)
                itm.Row.Cells(Me.idxColDCreated).ValueType = GetType(Date)
                itm.Row.Cells(Me.idxColDLastAccess).ValueType = GetType(Date)
                itm.Row.Cells(Me.idxColDLWrited).ValueType = GetType(Date)

                ' A fresh PayloadData reads the file's information from pathf and the object it
                ' returns becomes the item's ScanResult, so a new row shows size, dates and
                ' existence before any scan has run; a later ArchiveItemScan replaces it
                ' wholesale.
                itm.ScanResult = (New AppBase.ArchiveItemScanArgs.PayloadData).FileInformationFlush(pathf)
                Me.PresentScanResultToRow(itm)
            Catch ex As Exception
                Throw
            End Try
        End If

        Return itm
    End Function
#End Region

#Region "選択された行をリストから削除する"
    ''' <summary>
    ''' 選択された行をリストから削除する
    ''' </summary>
    ''' <remarks>[DateTime : 2010/11/29(月) 17:12:44]</remarks>
    Private Sub FileList_RemoveRow()
        ' Each selected row goes through the single-row overload, which updates both indexes,
        ' tells AppBase about the removal and then takes the row out of the grid.
        If Me.lstFile.SelectedRows IsNot Nothing AndAlso 0 < Me.lstFile.SelectedRows.Count Then
            For Each row As DataGridViewRow In lstFile.SelectedRows
                Me.FileList_RemoveRow(row)
            Next
        End If
    End Sub
#End Region

#Region "指定されたRowをリストから削除する"
    ''' <summary>
    ''' 指定されたRowをリストから削除する
    ''' </summary>
    ''' <param name="Row">除去を要求するRow</param>
    ''' <remarks>[DateTime : 2009/01/05(月) 19:47:03]</remarks>
    Private Sub FileList_RemoveRow(ByRef Row As DataGridViewRow)
        ' The path cell drives both index updates; when it is blank the indexes are left alone,
        ' but the removal is still echoed and the row still leaves the grid.
        Dim path As String = CStr(Row.Cells(Me.idxColPath).Value)
        If Not String.IsNullOrWhiteSpace(path) Then
            Dim parentPath = System.IO.Path.GetDirectoryName(path)
            Me.dicFileList.Remove(path)
            If Me.dicFileListFromDir.ContainsKey(parentPath) Then
                ' A parameterless item acts as a not-found marker: its Row stays Nothing unless
                ' the loop finds the item bound to this row, and only a real match is removed from
                ' the group.
                Dim itm As New FileListItem
                For Each item In Me.dicFileListFromDir(parentPath)
                    If (item.Row.Equals(Row)) Then
                        itm = item
                        Exit For
                    End If
                Next
                If itm.Row IsNot Nothing Then
                    Me.dicFileListFromDir(parentPath).Remove(itm)
                End If
                ' Empty groups are removed so dicFileListFromDir holds just the folders that still
                ' have listed files.
                If Me.dicFileListFromDir(parentPath).Count <= 0 Then
                    Me.dicFileListFromDir.Remove(parentPath)
                End If
            End If
        End If
        ' Listeners on ArchiveItemRemoved get the path before the row disappears; this line needs
        ' AppBase to be set.
        Me.AppBase.Echoing.ArchiveItemRemoved.Echo(path)

        ' The row is removed through its own grid as the last step, after the indexes are updated,
        ' because once removed the row no longer reaches its DataGridView.
        Row.DataGridView.Rows.Remove(Row)
    End Sub
#End Region

#Region "ディレクトリ構造リストの情報を行に適用する"
    ''' <summary>
    ''' ディレクトリ構造リストの情報を行に適用する
    ''' </summary>
    ''' <param name="item">適用するList情報</param>
    ''' <remarks>[DateTime : 2009/01/03(土) 19:44:52]</remarks>
    Private Sub PresentScanResultToRow(ByVal item As FileListItem)
        '一時的にイベント処理を除外してセルバリューを行う
        'BUG:レガシープロバイダの場合
        'の不具合が発生するため、手動デリゲートを行う。
        Dim fOnce = New EventHandler(Of DataGridViewCellEventArgs)(AddressOf Me.lstFile_CellValueChangedImpl)
        ' Cell writes below would raise CellValueChanged and run lstFile_CellValueChangedImpl,
        ' which copies the plan checkbox back into IsUserChecked; the handler is taken out for the
        ' duration and re-added in Finally, which also runs on the early Return and when an
        ' exception is rethrown.
        Me.CellValueChanged.Remove(fOnce)
        Try
            ' A missing item or row ends the call here; Finally still restores the handler, but
            ' the grid Invalidate after the Try block is skipped.
            If Object.Equals(item, Nothing) OrElse item.Row Is Nothing Then Return
            '予約列フォルダに応じた値設定
            If item.ScanResult IsNot Nothing AndAlso (item.ScanResult.IsDelete Or item.ScanResult.HasDelete Or item.ScanResult.IsUserCmd) Then
                item.Row.Cells(Me.idxColPlan).ReadOnly = False
                item.Row.Cells(Me.idxColPlan).Value = item.ScanResult.IsUserChecked
            Else
                item.Row.Cells(Me.idxColPlan).ReadOnly = True
                item.Row.Cells(Me.idxColPlan).Value = Nothing
            End If
            ' Padding is a structure, so it is copied out, changed and assigned back; changing the
            ' copy alone would leave the cell style untouched.
            Dim padd = item.Row.Cells(Me.idxColPlan).Style.Padding
            ' Left padding keeps the checkbox clear of the icons lstFile_CellPainting draws in
            ' this column: the state icon at X+2 needs 20 pixels, and with the extra delete-target
            ' icon at X+22 the space grows to 40.
            padd.Left = IIf(item.ScanResult IsNot Nothing AndAlso item.ScanResult.HasDelete, 40, 20)
            item.Row.Cells(Me.idxColPlan).Style.Padding = padd

            If item.ScanResult IsNot Nothing Then
                'プリセット名
                If item.ScanResult.IsUserCmd AndAlso item.ScanResult.PresetName IsNot Nothing Then
                    item.Row.Cells(Me.idxColPresetName).Value = item.ScanResult.PresetName
                Else
                    item.Row.Cells(Me.idxColPresetName).Value = Nothing
                End If

                '削除対象列フォルダに応じた値設定
                If item.ScanResult.DeleteFiles IsNot Nothing AndAlso 0 < item.ScanResult.DeleteFiles.Count Then
                    '削除対象リスト
                    Dim delcaption = item.ScanResult.DeleteFiles.ToArray
                    If 1 < item.ScanResult.DeleteFiles.Count Then
                        '複数項目場合
                        For i As Integer = 0 To item.ScanResult.DeleteFiles.Count - 1
                            delcaption(i) = IO.Path.GetFileName(delcaption(i))
                        Next
                    Else
                        '単一項目の場合 - このコードは無意味
                    End If
                    '結合する。
                    item.Row.Cells(Me.idxColDeleteTarget).Value = String.Join(" , ", delcaption)
                Else
                    item.Row.Cells(Me.idxColDeleteTarget).Value = Nothing
                End If

                '編集可能/不可能　フォントカラーの決定
                Dim foreColor As System.Drawing.Color
                ' A file that no longer exists is greyed and its size and date cells are cleared;
                ' an existing file gets its size and its three times from the ScanResult.
                If Not item.ScanResult.FileExists Then
                    '例外がスローされていた場合
                    foreColor = System.Drawing.SystemColors.GrayText
                    item.Row.Cells(Me.idxColByteSize).Value = Nothing
                    item.Row.Cells(Me.idxColDCreated).Value = Nothing
                    item.Row.Cells(Me.idxColDLastAccess).Value = Nothing
                    item.Row.Cells(Me.idxColDLWrited).Value = Nothing
                Else
                    foreColor = System.Drawing.SystemColors.WindowText
                    item.Row.Cells(Me.idxColByteSize).Value = item.ScanResult.FileSize
                    item.Row.Cells(Me.idxColDCreated).Value = item.ScanResult.CreationTime
                    item.Row.Cells(Me.idxColDLastAccess).Value = item.ScanResult.LastAccessTime
                    item.Row.Cells(Me.idxColDLWrited).Value = item.ScanResult.LastWriteTime
                End If
                ' Colours are assigned only when they differ, which avoids a style write on every
                ' refresh of an unchanged row.
                If Not item.Row.Cells(Me.idxColName).Style.ForeColor = foreColor Then
                    item.Row.Cells(Me.idxColName).Style.ForeColor = foreColor
                End If
                If Not item.Row.Cells(Me.idxColPath).Style.ForeColor = foreColor Then
                    item.Row.Cells(Me.idxColPath).Style.ForeColor = foreColor
                End If
            End If
        Catch ex As Exception
            Throw
        Finally
            '手動デリゲート処理戻し
            Me.CellValueChanged.Add(fOnce)
        End Try

        ''BUG:レガシープロバイダの場合
        ''の不具合が発生する　強制更新をかける
        item.Row.DataGridView.Invalidate()
    End Sub
#End Region

#Region "文脈メニューの表示"

#Region "メニュー表示事前処理"
    ''' <summary>
    ''' メニュー表示事前処理
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2009/01/02(金) 1:16:05]</remarks>
    Private Sub ctxFileList_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ctxFileList.Opening
        '■アイテム死活設定
        Me.ctxFileListPlanScan.Enabled = Me.AppBase.MainTask.IsWorkOut

        ' Scan is enabled from MainTask.IsWorkOut just above; the recursive-load check mirrors the
        ' config, and toggling it writes back through
        ' ctxFileListIsDropFolderRecursiveLoad_CheckedChanged.
        Me.ctxFileListIsDropFolderRecursiveLoad.Checked = Me.AppBase.Config.ExportableGroup.IsDropFolderRecursiveLoad

        '選択されている子アイテムの状態を確認・把握する
        Dim logStr As String = ""
        ' Tallies over the selected rows decide which menu items are usable: how many have a user
        ' command together with the first one's preset name, whether any is marked for deletion,
        ' and how many have delete targets together with the first such item.
        Dim UserCmdCount As Integer = 0
        Dim UserCmdName As String = Nothing
        Dim DeleteTargetFlg As Boolean = False
        Dim IsDeleteFlg As Boolean = False
        Dim DeleteTargetCount As Integer = 0
        Dim DeleteTargetTopItm As FileListItem = Nothing

        For Each row As DataGridViewRow In Me.lstFile.SelectedRows
            Dim strpath As String = Nothing
            Dim itm As FileListItem = Nothing
            If TypeOf row.Cells(Me.idxColPath).Value Is String Then
                strpath = row.Cells(Me.idxColPath).Value
            End If
            If strpath IsNot Nothing Then
                ' Rows are mapped back to items through the path cell; rows whose path cell does
                ' not hold a String are skipped.
                itm = Me.dicFileList(strpath)
            End If
            If itm IsNot Nothing AndAlso itm.ScanResult IsNot Nothing Then
                'ユーザーコマンドの有無を確認
                If itm.ScanResult.IsUserCmd Then
                    UserCmdCount += 1
                    If UserCmdCount = 1 Then
                        UserCmdName = itm.ScanResult.PresetName
                    End If
                End If
                '削除処理の有無を確認
                IsDeleteFlg = IsDeleteFlg Or itm.ScanResult.IsDelete

                '削除対象の有無を確認
                If itm.ScanResult.HasDelete Then
                    DeleteTargetCount += 1
                    If DeleteTargetTopItm Is Nothing Then
                        DeleteTargetTopItm = itm
                    End If
                End If
            End If
        Next

        ' Execute needs at least one user command; the Cancel parent is enabled when any of its
        ' three sub-actions would be, and each sub-item follows its own tally.
        Me.ctxFileListPlanExecute.Enabled = 0 < UserCmdCount
        Me.ctxFileListPlanCancel.Enabled = 0 < UserCmdCount Or IsDeleteFlg Or 0 < DeleteTargetCount
        Me.ctxFileListPlanCancelUserCmd.Enabled = 0 < UserCmdCount
        Me.ctxFileListPlanCancelIsDelete.Enabled = IsDeleteFlg

        '削除対象キャンセル子アイテムのｸﾘｱ
        Me.ctxFileListPlanCancelDeleteTarget.DropDownItems.Clear()
        ' The delete-target submenu depends on the tally: with exactly one item having targets it
        ' lists that item's targets one by one, with several it has no children and only its
        ' caption changes, and with none it is disabled. A Tag that is not a FileListItem makes
        ' ctxFileListPlanCancelDeleteTarget_Click clear the targets of the selected rows.
        If DeleteTargetCount = 1 Then
            '削除対象の同時選択が1アイテムの場合
            '1項目の階層化　表示は行うが、ノードは作成しない
            Me.ctxFileListPlanCancelDeleteTarget.Enabled = True
            Me.ctxFileListPlanCancelDeleteTarget.Tag = Nothing
            Me.ctxFileListPlanCancelDeleteTarget.Text = "削除対象をキャンセル"
            ' A cancel-all child comes first only when that single item has two or more targets;
            ' it gets no Tag, so clicking it takes the all-rows branch of the click handler.
            If 1 < DeleteTargetTopItm.ScanResult.DeleteFiles.Count Then
                Dim itmDCancelAll As ToolStripMenuItem = Me.ctxFileListPlanCancelDeleteTarget.DropDownItems.Add("すべての削除対象をキャンセルする")
                If itmDCancelAll IsNot Nothing Then
                    AddHandler itmDCancelAll.Click, AddressOf Me.ctxFileListPlanCancelDeleteTarget_Click
                End If
            End If

            If 0 < DeleteTargetTopItm.ScanResult.DeleteFiles.Count Then
                ' The separator divides the cancel-all child from the per-file children and is
                ' added only when that child exists.
                If 0 < Me.ctxFileListPlanCancelDeleteTarget.DropDownItems.Count Then
                    Me.ctxFileListPlanCancelDeleteTarget.DropDownItems.Add(New ToolStripSeparator)
                End If
                ' Each child's text is the target's path text and its Tag is the owning item; the
                ' click handler removes the target matching that text.
                For Each cmp As Logic.FileSystem.Path In DeleteTargetTopItm.ScanResult.DeleteFiles
                    Dim itmDCancel As ToolStripMenuItem = Me.ctxFileListPlanCancelDeleteTarget.DropDownItems.Add(cmp.ToString)
                    If itmDCancel IsNot Nothing Then
                        itmDCancel.Tag = DeleteTargetTopItm
                        AddHandler itmDCancel.Click, AddressOf Me.ctxFileListPlanCancelDeleteTarget_Click
                    End If
                Next
            End If
        ElseIf 1 < DeleteTargetCount Then
            '削除対象の同時選択が1アイテム以上の場合
            Me.ctxFileListPlanCancelDeleteTarget.Enabled = True
            Me.ctxFileListPlanCancelDeleteTarget.Tag = Nothing
            Me.ctxFileListPlanCancelDeleteTarget.Text = "すべての削除対象をキャンセル"
        Else
            Me.ctxFileListPlanCancelDeleteTarget.Enabled = False
            Me.ctxFileListPlanCancelDeleteTarget.Tag = Nothing
            Me.ctxFileListPlanCancelDeleteTarget.Text = "削除対象をキャンセル"
        End If
    End Sub
#End Region

#Region "アクション系列メニュークリック"

#Region "Hidden・Hidden解除処理" 'ﾌｧｲﾙ/ﾌｫﾙﾀﾞｰhidden属性変更
    ''' <summary>
    ''' hidden属性変更
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/06/26(土) 13:23:06]</remarks>
    Private Sub ctxFileListFileHidden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListFileHiddenOn.Click, ctxFileListFileHiddenOff.Click
        ' The Tag set in FileListPanel_Load supplies the value, True from the On item and False
        ' from the Off item. A row without a ScanResult first gets an empty PayloadData so the
        ' write has an object to go to.
        If Me.lstFile.SelectedRows Is Nothing OrElse Me.lstFile.SelectedRows.Count <= 0 Then Return

        For Each row As DataGridViewRow In Me.lstFile.SelectedRows
            Try
                Dim item As FileListItem = Me.dicFileList(row.Cells(Me.idxColPath).Value)
                If item IsNot Nothing Then
                    If item.ScanResult Is Nothing Then item.ScanResult = New AppBase.ArchiveItemScanArgs.PayloadData
                    ' FileHidden is indexed by the item's path; the row is then redrawn, and
                    ' lstFile_CellPainting draws the name icon at half opacity while FileHidden
                    ' reads True.
                    item.ScanResult.FileHidden(item.Key) = DirectCast(sender, ToolStripMenuItem).Tag
                    Me.PresentScanResultToRow(item)
                End If
            Catch ex As Exception
                Throw
            End Try
        Next
    End Sub

#End Region

#Region "Hidden・Hidden解除処理" 'ﾌｧｲﾙ/ﾌｫﾙﾀﾞｰhidden属性変更
    ''' <summary>
    ''' hidden属性変更
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/06/26(土) 13:23:06]</remarks>
    Private Sub ctxFileListFolderHidden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListFolderHiddenOn.Click, ctxFileListFolderHiddenOff.Click
        If Me.lstFile.SelectedRows Is Nothing OrElse Me.lstFile.SelectedRows.Count <= 0 Then Return

        For Each row As DataGridViewRow In Me.lstFile.SelectedRows
            Try
                Dim item As FileListItem = Me.dicFileList(row.Cells(Me.idxColPath).Value)
                If item IsNot Nothing Then
                    If item.ScanResult Is Nothing Then item.ScanResult = New AppBase.ArchiveItemScanArgs.PayloadData
                    ' Same flow as the file variant, but through DirHidden, which the folder
                    ' column's painting checks for its half-opacity icon.
                    item.ScanResult.DirHidden(item.Key) = DirectCast(sender, ToolStripMenuItem).Tag
                    Me.PresentScanResultToRow(item)
                End If
            Catch ex As Exception
                Throw
            End Try
        Next
    End Sub

#End Region

#Region "ドラッグアンドドロップの設定"

#Region "ファイル取得時再帰検索設定"
    ''' <summary>
    ''' ファイル取得時再帰検索設定
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/07/28(水) 17:40:38]</remarks>
    Private Sub ctxFileListIsDropFolderRecursiveLoad_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListIsDropFolderRecursiveLoad.CheckedChanged
        ' The check state goes straight into the config; lstFile_DragDrop reads it at drop time to
        ' choose between a top-level and a recursive listing of dropped folders.
        Me.AppBase.Config.ExportableGroup.IsDropFolderRecursiveLoad = Me.ctxFileListIsDropFolderRecursiveLoad.Checked
    End Sub

#End Region


#End Region 'ドラッグアンドドロップの設定

#Region "予約キャンセル"

#Region "ユーザーコマンドキャンセル"
    ''' <summary>
    ''' ユーザーコマンドキャンセル
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/06/29(火) 2:32:09]</remarks>
    Private Sub ctxFileListPlanCancelUserCmd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListPlanCancelUserCmd.Click
        '子アイテムすべてをキャンセルするように予約する
        For Each row As DataGridViewRow In Me.lstFile.SelectedRows
            Dim strpath As String = Nothing
            Dim itm As FileListItem = Nothing
            If TypeOf row.Cells(Me.idxColPath).Value Is String Then
                strpath = row.Cells(Me.idxColPath).Value
            End If
            If strpath IsNot Nothing Then
                itm = Me.dicFileList(strpath)
            End If
            ' Only items that actually have a user command change; clearing IsUserCmd and
            ' redrawing turns the plan cell read-only and blank when no deletion or delete-target
            ' plan remains.
            If itm IsNot Nothing AndAlso itm.ScanResult IsNot Nothing AndAlso itm.ScanResult.IsUserCmd Then
                itm.ScanResult.IsUserCmd = False
                Me.PresentScanResultToRow(itm)
            End If
        Next
    End Sub

#End Region

#Region "ファイルの削除キャンセル"
    ''' <summary>
    ''' ファイルの削除キャンセル
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/06/29(火) 2:32:09]</remarks>
    Private Sub ctxFileListPlanCancelIsDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListPlanCancelIsDelete.Click
        '子アイテムすべてをキャンセルするように予約する
        For Each row As DataGridViewRow In Me.lstFile.SelectedRows
            Dim strpath As String = Nothing
            Dim itm As FileListItem = Nothing
            If TypeOf row.Cells(Me.idxColPath).Value Is String Then
                strpath = row.Cells(Me.idxColPath).Value
            End If
            If strpath IsNot Nothing Then
                itm = Me.dicFileList(strpath)
            End If
            ' Clears just the deletion flag; a user command or delete targets on the same item
            ' keep the plan cell editable after the redraw.
            If itm IsNot Nothing AndAlso itm.ScanResult IsNot Nothing AndAlso itm.ScanResult.IsDelete Then
                itm.ScanResult.IsDelete = False
                Me.PresentScanResultToRow(itm)
            End If
        Next
    End Sub

#End Region

#Region "削除対象キャンセル"
    ''' <summary>
    ''' 削除対象キャンセル
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/06/29(火) 2:32:09]</remarks>
    Private Sub ctxFileListPlanCancelDeleteTarget_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Handles both kinds of dynamic child built in ctxFileList_Opening, told apart by Tag: a
        ' FileListItem means cancel one target of that item, anything else means clear the targets
        ' of the selected rows.
        Dim Itm As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If Itm IsNot Nothing Then
            Dim del = TryCast(Itm.Tag, FileListItem)
            If del IsNot Nothing Then
                '削除対象ファイル単独の削除
                del.ScanResult.DeleteFiles.Remove(Itm.Text)
                If del.ScanResult.DeleteFiles.Count <= 0 Then
                    del.ScanResult.DeleteFiles = Nothing
                End If
                Me.PresentScanResultToRow(del)
            Else
                '選択項目すべての削除
                For Each row As DataGridViewRow In Me.lstFile.SelectedRows
                    Dim strpath As String = Nothing
                    Dim itm2 As FileListItem = Nothing
                    If TypeOf row.Cells(Me.idxColPath).Value Is String Then
                        strpath = row.Cells(Me.idxColPath).Value
                    End If
                    If strpath IsNot Nothing Then
                        itm2 = Me.dicFileList(strpath)
                    End If
                    If itm2 IsNot Nothing AndAlso itm2.ScanResult IsNot Nothing Then
                        ' Setting DeleteFiles to Nothing drops all targets of the row at once
                        ' rather than removing them one by one.
                        itm2.ScanResult.DeleteFiles = Nothing
                        Me.PresentScanResultToRow(itm2)
                    End If
                Next
            End If

            ' The clicked child no longer holds this handler; the children themselves are
            ' discarded the next time the menu opens or the panel is disposed.
            RemoveHandler Itm.Click, AddressOf ctxFileListPlanCancelDeleteTarget_Click
        End If
    End Sub
#End Region

#Region "視覚効果"

#Region "ユーザーコマンドキャンセル"
    ''' <summary>
    ''' マウスカーソルが上にある時の効果
    ''' </summary>
    ''' <param name="sender">イベント送信元</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/08/21(土) 19:32:02]</remarks>
    Private Sub ctxFileListPlanCancelUserCmd_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListPlanCancelUserCmd.MouseEnter
        ' Hover swaps in the selected variant of the icon and MouseLeave restores the normal one;
        ' the same pair exists for each of the three cancel items.
        Me.ctxFileListPlanCancelUserCmd.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.CANCEL_BATCMD_SELECTED)
    End Sub
    ''' <summary>
    ''' マウスカーソルがメニューから抜けた時の効果
    ''' </summary>
    ''' <param name="sender">イベント送信元</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/08/21(土) 19:32:02]</remarks>
    Private Sub ctxFileListPlanCancelUserCmd_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListPlanCancelUserCmd.MouseLeave
        Me.ctxFileListPlanCancelUserCmd.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.CANCEL_BATCMD)
    End Sub
#End Region

#Region "ファイルの削除キャンセル"
    ''' <summary>
    ''' マウスカーソルが上にある時の効果
    ''' </summary>
    ''' <param name="sender">イベント送信元</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/08/21(土) 19:32:02]</remarks>
    Private Sub ctxFileListPlanCancelIsDelete_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListPlanCancelIsDelete.MouseEnter
        Me.ctxFileListPlanCancelIsDelete.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.CANCEL_ISDELETE_SELECTED)
    End Sub
    ''' <summary>
    ''' マウスカーソルがメニューから抜けた時の効果
    ''' </summary>
    ''' <param name="sender">イベント送信元</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/08/21(土) 19:32:02]</remarks>
    Private Sub ctxFileListPlanCancelIsDelete_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListPlanCancelIsDelete.MouseLeave
        Me.ctxFileListPlanCancelIsDelete.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.CANCEL_ISDELETE)
    End Sub
#End Region

#Region "有る削除対象をキャンセル"
    ''' <summary>
    ''' マウスカーソルが上にある時の効果
    ''' </summary>
    ''' <param name="sender">イベント送信元</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/08/21(土) 19:32:02]</remarks>
    Private Sub ctxFileListPlanCancelDeleteTarget_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListPlanCancelDeleteTarget.MouseEnter
        Me.ctxFileListPlanCancelDeleteTarget.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.CANCEL_HASDELETE_SELECTED)
    End Sub
    ''' <summary>
    ''' マウスカーソルがメニューから抜けた時の効果
    ''' </summary>
    ''' <param name="sender">イベント送信元</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/08/21(土) 19:32:02]</remarks>
    Private Sub ctxFileListPlanCancelDeleteTarget_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListPlanCancelDeleteTarget.MouseLeave
        Me.ctxFileListPlanCancelDeleteTarget.Image = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.CANCEL_HASDELETE)
    End Sub
#End Region

#End Region


#End Region '予約キャンセル

#End Region 'アクション系列メニュー

#End Region 'メニュー表示

#Region "リストの操作" '

#Region "リスト処理"


#Region "カラムレイアウトの変更"

#Region "View上での変更"

    ''' <summary>
    ''' Copies the plan checkbox into ScanResult.IsUserChecked when the user changes it; the value
    ''' stays in ScanResult, which ctxFileListPlanExecute_Click hands to MainTask.ArchiveTask.
    ''' Values written by PresentScanResultToRow do not reach this method because that method
    ''' detaches it first.
    ''' </summary>
    Private Sub lstFile_CellValueChangedImpl(sender As Object, e As DataGridViewCellEventArgs)
        If e.ColumnIndex = idxColPlan Then
            Try
                Dim item = dicFileList(lstFile.Rows(e.RowIndex).Cells(idxColPath).Value)
                If Not item Is Nothing Then
                    Debug.Assert(Not item.ScanResult Is Nothing)
                    ' Debug builds assert that a ScanResult exists; release builds fall back to an
                    ' empty PayloadData so the flag still has somewhere to go.
                    If item.ScanResult Is Nothing Then item.ScanResult = New AppBase.ArchiveItemScanArgs.PayloadData
                    item.ScanResult.IsUserChecked = CBool(Me.lstFile(e.ColumnIndex, e.RowIndex).Value)
                End If
            Catch ex As Exception
                Throw
            End Try
        End If
    End Sub
    ''' <summary>
    ''' セル値変更
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub lstFile_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles lstFile.CellValueChanged
        ' Only forwards; what runs depends on what the AppBase setter and PresentScanResultToRow
        ' have left in CellValueChanged at that moment.
        Me.CellValueChanged.Invoke(sender, e)
    End Sub

    ''' <summary>
    ''' Reordering or resizing a column is forwarded so lstFile_ColumnLayoutChangedImpl can store
    ''' the layout in the config.
    ''' </summary>
    Private Sub lstFile_ColumnLayoutChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles lstFile.ColumnDisplayIndexChanged, lstFile.ColumnWidthChanged
        Me.ColumnLayoutChanged.Invoke(sender, e)
    End Sub
    Private Sub lstFile_ColumnLayoutChangedImpl(sender As Object, e As DataGridViewColumnEventArgs)
        ' Stores the grid's current layout back into FileListColumnInf, the same object the
        ' AppBase setter applied the layout from.
        Me.AppBase.Config.FileListColumnInf.Present(Me.lstFile)
    End Sub
#End Region

#End Region

#Region "ファイルリストフィールドの調整"
    ''' <summary>
    ''' ダブルクリックされた書庫の情報を更新し、エントリーを列挙する
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/07/26(月) 21:16:39]</remarks>
    Private Sub lstFile_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles lstFile.CellContentDoubleClick
        ' Acts with AppBase set and exactly one row selected: the row's information is refreshed
        ' through ctxFileListFlush_Click first, and then its path goes to MainTask.EnumEntry.
        If Me.AppBase IsNot Nothing And Me.lstFile.SelectedRows.Count = 1 Then
            '単一のファイルのみ選択されている
            'メニュー経由の場合、ダブルクリックされた判定が送られるためﾀﾞﾌﾞﾙｸﾘｯｸ判定消化のためのキャンセル送信
            ctxFileListFlush_Click(Nothing, Nothing)
            Me.AppBase.MainTask.EnumEntry(lstFile(idxColPath, lstFile.SelectedRows(0).Index).Value)
        End If
    End Sub

#Region "セルのフォーマット"

    ''' <summary>
    ''' セルのフォーマットを可能にする
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/07/14(水) 9:27:46]</remarks>
    Private Sub lstFile_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles lstFile.CellFormatting
        ' Changes only the size column of data rows: an Integer or Long value becomes text from
        ' ByteSizeString and FormattingApplied stops the grid's own formatting, while other values
        ' pass through unchanged.
        If e.Value IsNot Nothing And 0 <= e.RowIndex Then
            If e.ColumnIndex = idxColByteSize Then
                If TypeOf e.Value Is Integer OrElse TypeOf e.Value Is Long Then
                    e.Value = Logic.FileSystem.ByteSizeString(CLng(e.Value))
                    e.FormattingApplied = True
                End If
            End If
        End If
    End Sub
#End Region

#Region "描画関連"

#Region "セル描画"
    ''' <summary>
    ''' セルの描画をし易いようにイベントを上書き
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/07/11(日) 21:56:32]</remarks>
    Private Sub lstFile_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles lstFile.CellPainting
        'フォーカスの表現対策
        '選択されているセルは1つまたはcolPlan以外
        '上記両方を満たしている場合正常に動作する
        Dim paintPart As DataGridViewPaintParts = e.PaintParts
        ' Selection painting is reduced for data rows: with exactly one row selected, non-frozen
        ' columns lose the selection background, and cells outside the current cell's column lose
        ' the focus rectangle unless the current column is frozen; with zero or several rows
        ' selected, no cell paints the selection background.
        If 0 <= e.RowIndex Then
            If Me.lstFile.SelectedRows.Count = 1 Then
                '選択されているセルは1つ
                If Not Me.lstFile.Columns(e.ColumnIndex).Frozen Then
                    paintPart = paintPart And Not DataGridViewPaintParts.SelectionBackground
                End If
                If (Not Me.lstFile.CurrentCell Is Nothing) AndAlso ((Not e.ColumnIndex = Me.lstFile.CurrentCell.ColumnIndex) And (Not Me.lstFile.Columns(Me.lstFile.CurrentCell.ColumnIndex).Frozen)) Then
                    paintPart = paintPart And Not DataGridViewPaintParts.Focus
                End If
            Else
                paintPart = paintPart And Not DataGridViewPaintParts.SelectionBackground
            End If

            Try
                ' Three columns paint their own icons over a background drawn here, honouring
                ' whether SelectionBackground survived above, then take Background out of
                ' paintPart so the final e.Paint draws content and borders without erasing the
                ' icons. A row without a ScanResult, or whose file or folder is missing, leaves
                ' the Select early and is painted normally.
                Select Case e.ColumnIndex
                    Case Me.idxColPlan
                        Dim itm = Me.dicFileList(Me.lstFile(idxColPath, e.RowIndex).Value.ToString)
                        If (itm.ScanResult Is Nothing OrElse Not itm.ScanResult.FileExists) Then Exit Select
                        e.PaintBackground(e.ClipBounds, (paintPart And DataGridViewPaintParts.SelectionBackground) = DataGridViewPaintParts.SelectionBackground)
                        Dim StatusAni As Bitmap = Nothing
                        ' One state icon is drawn, with deletion first, then filter, then user
                        ' command, so a file both marked for deletion and carrying a user command
                        ' shows the deletion icon. It sits 2 pixels in and is centred vertically:
                        ' a 22-pixel cell with a 16-pixel icon gives (22 - 16) / 2 = 3.
                        If itm.ScanResult.IsDelete Then
                            StatusAni = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.STATE_ISDELETE)
                        ElseIf itm.ScanResult.IsFilter Then
                            StatusAni = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.STATE_ISFILTER)
                        ElseIf itm.ScanResult.IsUserCmd Then
                            StatusAni = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.STATE_BATCMD)
                        End If
                        If StatusAni IsNot Nothing Then
                            e.Graphics.DrawImage(StatusAni, e.CellBounds.X + 2, e.CellBounds.Y + CInt(Fix((e.CellBounds.Height - StatusAni.Height) / 2)), StatusAni.Width, StatusAni.Height)
                        End If
                        ' The delete-target icon sits 20 pixels further right, at X+22, the
                        ' position the 40-pixel padding set in PresentScanResultToRow leaves room
                        ' for.
                        If itm.ScanResult.HasDelete Then
                            StatusAni = AppBase.ShellIcon.GetSingletonInstance()(AppBase.ShellIcon.HANDLE.STATE_HASDELETE)
                            e.Graphics.DrawImage(StatusAni, e.CellBounds.X + 22, e.CellBounds.Y + CInt(Fix((e.CellBounds.Height - StatusAni.Height) / 2)), StatusAni.Width, StatusAni.Height)
                        End If

                        paintPart = paintPart And Not DataGridViewPaintParts.Background
                    Case Me.idxColName
                        Dim itm = Me.dicFileList(Me.lstFile(idxColPath, e.RowIndex).Value.ToString)
                        If itm.ScanResult Is Nothing OrElse Not itm.ScanResult.FileExists Then Exit Select

                        e.PaintBackground(e.ClipBounds, (paintPart And DataGridViewPaintParts.SelectionBackground) = DataGridViewPaintParts.SelectionBackground)
                        ' GetSystemIcon takes the item's path; when it returns Nothing, only the
                        ' background is drawn where the icon would go.
                        Dim ico = GetSystemIcon(itm.Key)
                        If ico IsNot Nothing Then
                            If Not itm.ScanResult.FileHidden Then
                                e.Graphics.DrawImage(ico, e.CellBounds.X + 2, e.CellBounds.Y + CInt(Fix((e.CellBounds.Height - ico.Height) / 2)), ico.Width, ico.Height)
                            Else
                                ' 不透明度50パーセント
                                Dim clrMatrix As New System.Drawing.Imaging.ColorMatrix()
                                Dim clrAttribs As New System.Drawing.Imaging.ImageAttributes()
                                ' (3, 3)要素に不透明度を設定する
                                clrMatrix.Matrix00 = 1
                                clrMatrix.Matrix11 = 1
                                clrMatrix.Matrix22 = 1
                                clrMatrix.Matrix33 = 0.5F
                                clrMatrix.Matrix44 = 1
                                ' 設定した変換行列をセットする
                                clrAttribs.SetColorMatrix(clrMatrix)

                                Dim icoPoint As New Drawing.Point(e.CellBounds.X + 2, e.CellBounds.Y + CInt(Fix((e.CellBounds.Height - ico.Height) / 2)))
                                ' 属性も設定して描画する
                                e.Graphics.DrawImage(ico, New System.Drawing.Rectangle(icoPoint.X, icoPoint.Y, ico.Width, ico.Height), 0, 0, ico.Width, ico.Height, System.Drawing.GraphicsUnit.Pixel, clrAttribs)
                                clrAttribs.Dispose()
                            End If
                        End If

                        paintPart = paintPart And Not DataGridViewPaintParts.Background
                    Case Me.idxColFolder
                        Dim itm = Me.dicFileList(Me.lstFile(idxColPath, e.RowIndex).Value.ToString)
                        If itm.ScanResult Is Nothing OrElse Not itm.ScanResult.DirExists Then Exit Select
                        e.PaintBackground(e.ClipBounds, (paintPart And DataGridViewPaintParts.SelectionBackground) = DataGridViewPaintParts.SelectionBackground)

                        Dim ShellIconHandle As AppBase.ShellIcon.HANDLE = AppBase.ShellIcon.HANDLE.FS_FOLDER
                        ' The folder icon is the default; when GetPathWithoutRoot of the item's
                        ' parent yields empty or whitespace, the scan's DriveType picks a CD-ROM,
                        ' network, RAM-disk or removable icon, and any other drive type gets the
                        ' generic drive icon.
                        If String.IsNullOrWhiteSpace(GetPathWithoutRoot(GetPathParent(itm.Key))) Then
                            Select Case itm.ScanResult.DriveType
                                Case DriveType.CDRom
                                    ShellIconHandle = AppBase.ShellIcon.HANDLE.FS_CDROM
                                Case DriveType.Network
                                    ShellIconHandle = AppBase.ShellIcon.HANDLE.FS_NETWORK
                                Case DriveType.Ram
                                    ShellIconHandle = AppBase.ShellIcon.HANDLE.FS_RAM
                                Case DriveType.Removable
                                    ShellIconHandle = AppBase.ShellIcon.HANDLE.FS_REMOVABLE
                                Case Else
                                    ShellIconHandle = AppBase.ShellIcon.HANDLE.FS_DRIVE
                            End Select
                        End If
                        Dim ico = AppBase.ShellIcon.GetSingletonInstance()(ShellIconHandle)
                        If Not itm.ScanResult.DirHidden Then
                            e.Graphics.DrawImage(ico, e.CellBounds.X + 2, e.CellBounds.Y + CInt(Fix((e.CellBounds.Height - ico.Height) / 2)), ico.Width, ico.Height)
                        Else
                            ' 不透明度50パーセント
                            Dim clrMatrix As New System.Drawing.Imaging.ColorMatrix()
                            ' Same half-opacity matrix as the name column, here applied when
                            ' DirHidden reads True.
                            Dim clrAttribs As New System.Drawing.Imaging.ImageAttributes()
                            ' (3, 3)要素に不透明度を設定する
                            clrMatrix.Matrix00 = 1
                            clrMatrix.Matrix11 = 1
                            clrMatrix.Matrix22 = 1
                            clrMatrix.Matrix33 = 0.5F
                            clrMatrix.Matrix44 = 1
                            ' 設定した変換行列をセットする
                            clrAttribs.SetColorMatrix(clrMatrix)

                            Dim icoPoint As New Drawing.Point(e.CellBounds.X + 2, e.CellBounds.Y + CInt(Fix((e.CellBounds.Height - ico.Height) / 2)))
                            ' 属性も設定して描画する
                            e.Graphics.DrawImage(ico, New System.Drawing.Rectangle(icoPoint.X, icoPoint.Y, ico.Width, ico.Height), 0, 0, ico.Width, ico.Height, System.Drawing.GraphicsUnit.Pixel, clrAttribs)
                            clrAttribs.Dispose()
                        End If
                        paintPart = paintPart And Not DataGridViewPaintParts.Background
                End Select
            Catch ex As Exception
                Throw
            End Try
        End If

        ' Whatever paintPart still holds is painted by the event itself; Handled stops the grid
        ' painting the cell a second time over the custom drawing.
        e.Paint(e.CellBounds, paintPart)
        e.Handled = True
    End Sub
#End Region

#Region "セル選択"
    ''' <summary>
    ''' セルの選択状態が変わった時
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/07/14(水) 22:12:16]</remarks>
    Private Sub lstFile_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFile.SelectionChanged
        ' Selected rows are redrawn so CellPainting reapplies its selection rules, which depend on
        ' how many rows are selected.
        For Each row As DataGridViewRow In lstFile.SelectedRows
            lstFile.InvalidateRow(row.Index)
        Next
    End Sub

#Region "チェックセル操作対応"
    ''' <summary>
    ''' チェックセル操作対応
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/07/15(木) 0:01:55]</remarks>
    Private Sub lstFile_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFile.CurrentCellDirtyStateChanged
        ' A checkbox edit is committed as soon as it becomes dirty, so CellValueChanged, and with
        ' it IsUserChecked, updates on the click itself instead of when the cell loses focus.
        If lstFile.CurrentCell IsNot Nothing AndAlso lstFile.IsCurrentCellDirty AndAlso TypeOf lstFile.CurrentCell Is DataGridViewCheckBoxCell Then
            lstFile.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub
#End Region

#End Region

#End Region

#End Region

#Region "キー操作"

#Region "セル完全選択"
    ''' <summary>
    ''' セル完全選択
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/08/08(日) 18:41:46]</remarks>
    Private Sub lstFile_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFile.CurrentCellChanged
        ' Keeps the current cell in view and redraws its row, because the focus rule in
        ' CellPainting depends on which cell is current.
        Logic.DataGridViewUtility.ScrollTo(lstFile.CurrentCell)
        If lstFile.CurrentRow IsNot Nothing Then
            lstFile.InvalidateRow(lstFile.CurrentRow.Index)
        End If
    End Sub
#End Region

#Region "キー押下"
    ''' <summary>
    ''' キー押下
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/08/08(日) 18:30:08]</remarks>
    Private Sub lstFile_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstFile.KeyDown
        ' KeyData includes modifiers, so only the bare Delete and Escape keys match; Delete
        ' removes the selected rows as the context menu's remove item does, and Escape clears the
        ' selection.
        Select Case e.KeyData
            Case Keys.Delete
                FileList_RemoveRow()
            Case Keys.Escape
                lstFile.ClearSelection()
        End Select
    End Sub
#End Region

#End Region '

#Region "ドラッグドロップによるリストアップ"
    Private Sub lstFile_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstFile.DragDrop
        ' Takes only file drops that arrive with a Copy or Move effect; lstFile_DragEnter sets
        ' Copy for any file drop.
        If Not e.Data.GetDataPresent(DataFormats.FileDrop) Then Exit Sub
        If Not (e.Effect = DragDropEffects.Copy Or e.Effect = DragDropEffects.Move) Then Exit Sub

        'DataFormats.FileDrop      :ファイルドロップ
        For cnt_dropfiles = 0 To e.Data.GetData(DataFormats.FileDrop).Length - 1
            ' Each dropped name becomes a Logic.FileSystem.Path, which answers both the file test
            ' and the folder test below.
            Dim pathf As Logic.FileSystem.Path = e.Data.GetData(DataFormats.FileDrop)(cnt_dropfiles).ToString

            If pathf.FileExists Then
                '===================================================================
                '==　１階層だけを取得する処理
                '===================================================================
                If AppBase.ArchiveOptionConfigCollection.Contains(pathf.Extention) Then
                    If Me.FileList_AddRow(pathf.ToString) Is Nothing Then Exit For '直接追加された場合、ｲﾍﾞﾝﾄは直接反映されるためNothing
                End If
            ElseIf pathf.DirectoryExists Then
                '===================================================================
                '==　ディレクトリ内のファイルを再帰的に取得する処理
                '===================================================================
                Try
                    ' Folders are listed with a single wildcard, recursively when the drop-folder
                    ' option is set and one level deep otherwise; each entry's full path is passed
                    ' to the collection's Contains, and a Nothing from FileList_AddRow jumps to
                    ' SubExit, moving on to the next dropped item. Any exception ends that
                    ' folder's listing and keeps the rows already added.
                    For Each file In IO.Directory.GetFileSystemEntries(pathf.ToString, "*", IIf(Me.AppBase.Config.ExportableGroup.IsDropFolderRecursiveLoad, System.IO.SearchOption.AllDirectories, System.IO.SearchOption.TopDirectoryOnly))
                        If AppBase.ArchiveOptionConfigCollection.Contains(file) Then
                            If Me.FileList_AddRow(file) Is Nothing Then GoTo SubExit
                        End If
                    Next
                Catch ex As Exception
                    'BUG:tp://PELDERIA.20100506.0001 - 2010/05/06発見 - ｲﾝﾀｰﾈｯﾄｷｬｯｼｭに記録されているフォルダをD&Dすると、誓約書が乗り越えられていなくてもロジック続行してしまう
                End Try
            End If
' Label at the end of the loop body: jumping here continues with the next dropped item.
SubExit:
        Next
    End Sub

    Private Sub lstFile_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstFile.DragEnter
        ' Without an effect the drop is refused, so only file drops reach lstFile_DragDrop.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
#End Region

#Region "メニュー"
    ''' <summary>
    ''' The paths of the selected rows are sorted with the default string comparer before
    ''' MainTask.Scan, so the task receives them in path order as a read-only view, whatever order
    ''' they were selected in.
    ''' </summary>
    Private Sub ctxFileListPlanScan_Click(sender As Object, e As EventArgs) Handles ctxFileListPlanScan.Click
        If Me.AppBase Is Nothing Then Exit Sub

        Dim paths = New List(Of String)
        For Each row As DataGridViewRow In Me.lstFile.SelectedRows
            paths.Add(row.Cells(Me.idxColPath).Value)
        Next
        If 0 < paths.Count Then
            'パスでソートを行う
            paths.Sort()
            Me.AppBase.MainTask.Scan(paths.AsReadOnly)
        End If
    End Sub

    ''' <summary>
    ''' Called through the ArchiveItemScan echo. Off the control's thread it re-invokes itself there
    ''' with the same argument and returns; on the control's thread it ticks the plan box for a
    ''' result with a user command, deletion or delete targets, replaces the item's ScanResult with
    ''' the incoming data, and redraws the row.
    ''' </summary>
    Private Sub ArchiveItemScan(e As AppBase.ArchiveItemScanArgs)
        If Me.InvokeRequired Then
            Me.Invoke(New Logic.Echoes(Of AppBase.ArchiveItemScanArgs).Handler(AddressOf Me.ArchiveItemScan), e)
            Exit Sub
        End If
        ' A plan in the incoming data starts ticked in the plan column; PresentScanResultToRow
        ' shows this flag as the checkbox value.
        If e.Data.IsUserCmd Or e.Data.IsDelete Or e.Data.HasDelete Then
            e.Data.IsUserChecked = True
        End If
        Me.dicFileList(e.Path.ToString).ScanResult = e.Data
        Me.PresentScanResultToRow(Me.dicFileList(e.Path.ToString))
    End Sub

    ''' <summary>
    ''' 情報の更新
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/06/29(火) 2:32:09]</remarks>
    Private Sub ctxFileListFlush_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListFlush.Click
        ' Refreshes the file information of each selected item through FileInformationFlush and
        ' redraws it; lstFile_CellContentDoubleClick also runs this before asking for an entry
        ' listing.
        If Me.lstFile.SelectedRows Is Nothing OrElse Me.lstFile.SelectedRows.Count <= 0 Then Return

        For Each row As DataGridViewRow In Me.lstFile.SelectedRows
            Try
                Dim item As FileListItem = Me.dicFileList(row.Cells(Me.idxColPath).Value)
                If item IsNot Nothing Then
                    If item.ScanResult Is Nothing Then item.ScanResult = New AppBase.ArchiveItemScanArgs.PayloadData
                    item.ScanResult.FileInformationFlush(item.Key)
                    Me.PresentScanResultToRow(item)
                End If
            Catch ex As Exception
                Throw
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The same removal the Delete key triggers in lstFile_KeyDown.
    ''' </summary>
    Private Sub ctxFileListItemRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListItemRemove.Click
        Me.FileList_RemoveRow()
    End Sub
    ''' <summary>
    ''' Same path collection and sorting as the scan item, handed to MainTask.CrcCheck instead.
    ''' </summary>
    Private Sub ctxFileListCrcCheck_Click(sender As Object, e As EventArgs) Handles ctxFileListCrcCheck.Click
        If Me.AppBase Is Nothing Then Exit Sub

        Dim paths = New List(Of String)
        For Each row As DataGridViewRow In Me.lstFile.SelectedRows
            paths.Add(row.Cells(Me.idxColPath).Value)
        Next
        If 0 < paths.Count Then
            paths.Sort()
            Me.AppBase.MainTask.CrcCheck(paths.AsReadOnly)
        End If
    End Sub

    ''' <summary>
    ''' Only rows with a ScanResult are submitted, each as an ArchiveItemScanArgs of its path and
    ''' current ScanResult, so IsUserChecked and any cancellations made in this panel go along; the
    ''' list is ordered by ArchiveItemScanArgs.Comparer before MainTask.ArchiveTask.
    ''' </summary>
    Private Sub ctxFileListPlanExecute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctxFileListPlanExecute.Click
        If Me.AppBase Is Nothing Then Exit Sub

        Dim paths = New List(Of AppBase.ArchiveItemScanArgs)
        For Each row As DataGridViewRow In Me.lstFile.SelectedRows
            Dim obj = row.Cells(Me.idxColPath).Value
            If obj Is Nothing Then Continue For
            Dim path = obj.ToString
            Dim setItem = Me.dicFileList(path)
            If setItem IsNot Nothing AndAlso setItem.ScanResult IsNot Nothing Then
                paths.Add(New AppBase.ArchiveItemScanArgs(path, setItem.ScanResult))
            End If
        Next
        If 0 < paths.Count Then
            paths.Sort(New AppBase.ArchiveItemScanArgs.Comparer)
            Me.AppBase.MainTask.ArchiveTask(paths.AsReadOnly)
        End If
    End Sub

    ''' <summary>
    ''' フォーカスを得た時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/09/19(日) 14:34:57]</remarks>
    Private Sub lstFile_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFile.Enter
        ' A focused grid uses the system highlight colours for the selection; lstFile_Leave
        ' switches to control colours, so an unfocused selection looks subdued.
        Me.lstFile.DefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.lstFile.DefaultCellStyle.SelectionBackColor = System.Drawing.SystemColors.Highlight
    End Sub
    ''' <summary>
    ''' フォーカスを失った時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks>[DateTime : 2010/09/19(日) 14:34:57]</remarks>
    Private Sub lstFile_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFile.Leave
        Me.lstFile.DefaultCellStyle.SelectionForeColor = System.Drawing.SystemColors.ControlText
        Me.lstFile.DefaultCellStyle.SelectionBackColor = System.Drawing.SystemColors.Control
    End Sub

#End Region

#End Region 'リスト処理

#End Region 'リストの操作

#Region "リスト格納要素"
    ''' <summary>
    ''' リスト要素
    ''' </summary>
    ''' <remarks>[DateTime : 2015/02/06(金) 7:02:40]</remarks>
    Private Class FileListItem : Inherits Logic.Collections.KeyBase(Of String)

#Region "子"
        ''' <summary>
        ''' Key is the full path. Row links the item to its grid row, and ScanResult holds the file
        ''' information read when the row is added, replaced by the scan's result.
        ''' </summary>
        Public Row As DataGridViewRow = Nothing
        Public ScanResult As AppBase.ArchiveItemScanArgs.PayloadData = Nothing
#End Region

#Region "コンストラクタ"
        ''' <summary>
        ''' The parameterless form builds an item with no row; FileList_RemoveRow uses it as a
        ''' not-found marker.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' v becomes the key, which the panel uses as the full path, and setRow is the grid row the
        ''' item is bound to.
        ''' </summary>
        Public Sub New(v As String, Optional setRow As DataGridViewRow = Nothing)
            MyBase.New(v)
            Me.Row = setRow
        End Sub
#End Region

    End Class
#End Region

End Class
