''' <summary>
''' Builds drop-down menus that insert placeholder tokens into a TextBox, with each subclass
''' offering the tokens for one kind of command, such as the keys CommandInfo.Parse expands. The
''' target TextBox lives in the menu's Tag, set by the constructor or by Show. Each subclass
''' rebuilds its items in OnOpening from that Tag, so a menu without a TextBox opens empty. A
''' clicked leaf item walks up to the root menu, pastes its token into that TextBox, then invokes
''' the one-shot callback given to Show and clears it.
''' </summary>
Public MustInherit Class CustomContextMenu : Inherits ContextMenuStrip

    ''' <summary>
    ''' Opens the menu just below the bottom-left corner of Control; Left and Bottom are relative to
    ''' the parent, hence the parent's PointToScreen. A TextBox passed here replaces the target,
    ''' while omitting it keeps the previous one; ItemOnClick is replaced on every call, even with
    ''' Nothing.
    ''' </summary>
    Public Sub Show(Control As Control, Optional TextBox As TextBox = Nothing, Optional ItemOnClick As EventHandler = Nothing)
        If TextBox IsNot Nothing Then
            Me.Tag = TextBox
        End If
        Me.ItemOnClick = ItemOnClick
        MyBase.Show(Control.Parent.PointToScreen(New Point(Control.Left, Control.Bottom)))
    End Sub

    Public Sub New(Optional TargetTextBox As TextBox = Nothing)
        Me.Tag = TargetTextBox
    End Sub

    ''' <summary>
    ''' Nothing when Tag holds no TextBox, which makes OnOpening in the subclasses leave the menu
    ''' empty.
    ''' </summary>
    Public ReadOnly Property TextBox As TextBox
        Get
            Return TryCast(Me.Tag, TextBox)
        End Get
    End Property

    ''' <summary>
    ''' Menu entry whose Tag holds the literal token to insert, leaving the caption free for a
    ''' description.
    ''' </summary>
    Private Class ItemInsertingInTextBox : Inherits ToolStripMenuItem

        Public Sub New(Text As String, InsertText As String)
            MyBase.New(Text)
            Me.Tag = InsertText
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            ' Only entries without a submenu insert text; submenu headers are plain
            ' ToolStripMenuItem objects and only open their children.
            If DropDownItems Is Nothing OrElse DropDownItems.Count <= 0 Then
                Dim Owner As ToolStrip = Me.Owner
                ' For an item inside a submenu, Owner is the parent's drop-down, whose Tag is not
                ' set here. So the code climbs OwnerItem to the top-level item and uses its Owner,
                ' the context menu itself.
                Dim Item As ToolStripItem = OwnerItem
                If Item IsNot Nothing Then
                    Do While Item.OwnerItem IsNot Nothing
                        Item = Item.OwnerItem
                    Loop
                    Owner = Item.Owner
                End If
                Dim TextBox As TextBox = TryCast(Owner.Tag, TextBox)
                If Me.Tag IsNot Nothing And TextBox IsNot Nothing Then
                    ' Paste replaces the current selection, or inserts at the caret when nothing
                    ' is selected.
                    TextBox.Paste(Me.Tag.ToString())

                    Dim CustomContextMenu = TryCast(Owner, CustomContextMenu)
                    If CustomContextMenu IsNot Nothing AndAlso CustomContextMenu.ItemOnClick IsNot Nothing Then
                        CustomContextMenu.ItemOnClick(Me, New EventArgs())
                        ' Cleared after one call so the callback fires at most once per Show, even
                        ' if another item is clicked later.
                        CustomContextMenu.ItemOnClick = Nothing
                    End If
                End If
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Set by Show and consumed by the first insertion that reaches a TextBox.
    ''' </summary>
    Private ItemOnClick As EventHandler
    Public Class InsertTextInRenamePolicyContextMenu : Inherits CustomContextMenu
        Public Sub New()
            MyBase.New(Nothing)
        End Sub

        ''' <summary>
        ''' Items are rebuilt on every opening so they follow the current target TextBox; this menu
        ''' offers only %Name%, the plain-only key of CommandInfo.
        ''' </summary>
        Protected Overrides Sub OnOpening(e As System.ComponentModel.CancelEventArgs)
            Me.Items.Clear()
            If Me.TextBox IsNot Nothing Then
                Me.Items.Add(New ItemInsertingInTextBox("%Name% (拡張子を除くファイル名)", "%Name%"))
            End If
            ' Any cancel request is cleared here even when no item was added.
            e.Cancel = False
            MyBase.OnOpening(e)
        End Sub
    End Class

    Public Class InsertTextInOpenAsContextMenu : Inherits CustomContextMenu
        Public Sub New()
            MyBase.New(Nothing)
        End Sub

        ''' <summary>
        ''' Offers the archive and Rar.exe paths, plain and quoted, plus the %% escape, but no
        ''' process flags.
        ''' </summary>
        Protected Overrides Sub OnOpening(e As System.ComponentModel.CancelEventArgs)
            Me.Items.Clear()
            If Me.TextBox IsNot Nothing Then
                Dim ToolStripDelimitedContextArgument As New ToolStripMenuItem("ダブルクオーテーション付与済みで置換されるワード")
                ToolStripDelimitedContextArgument.DropDownItems.Add(New ItemInsertingInTextBox("%_RarPath_%", "%_RarPath_%"))
                ToolStripDelimitedContextArgument.DropDownItems.Add(New ItemInsertingInTextBox("%_ArcPath_%", "%_ArcPath_%"))
                Me.Items.Add(New ItemInsertingInTextBox("%% (%記号のエスケープ)", "%%"))
                Me.Items.Add(New ItemInsertingInTextBox("%RarPath% (Rar.exeのパス)", "%RarPath%"))
                Me.Items.Add(New ItemInsertingInTextBox("%ArcPath% (書庫ファイルのパス)", "%ArcPath%"))
                Me.Items.Add(ToolStripDelimitedContextArgument)
                ' The cancel flag is cleared only once items exist; with no TextBox the event
                ' passes through as raised.
                e.Cancel = False
            End If
            MyBase.OnOpening(e)
        End Sub
    End Class

    Public Class InsertTextInScanCmdContextMenu : Inherits CustomContextMenu
        Public Sub New()
            MyBase.New(Nothing)
        End Sub

        ''' <summary>
        ''' Same as the open-as menu plus %CreateWindow% and %IgnoreStdOut%, which Parse turns into
        ''' result flags instead of text.
        ''' </summary>
        Protected Overrides Sub OnOpening(e As System.ComponentModel.CancelEventArgs)
            Me.Items.Clear()
            If Me.TextBox IsNot Nothing Then
                Dim ToolStripDelimitedContextArgument As New ToolStripMenuItem("ダブルクオーテーション付与済みで置換されるワード")
                ToolStripDelimitedContextArgument.DropDownItems.Add(New ItemInsertingInTextBox("%_RarPath_%", "%_RarPath_%"))
                ToolStripDelimitedContextArgument.DropDownItems.Add(New ItemInsertingInTextBox("%_ArcPath_%", "%_ArcPath_%"))

                Dim ToolStripProcess As New ToolStripMenuItem("プロセスコントロール")
                ToolStripProcess.DropDownItems.Add(New ItemInsertingInTextBox("%CreateWindow% (プロセス起動時にウィンドウ表示)", "%CreateWindow%"))
                ToolStripProcess.DropDownItems.Add(New ItemInsertingInTextBox("%IgnoreStdOut% (プロセス実行時、標準出力を読み取らない)", "%IgnoreStdOut%"))

                Me.Items.Add(New ItemInsertingInTextBox("%% (%記号のエスケープ)", "%%"))
                Me.Items.Add(New ItemInsertingInTextBox("%RarPath% (Rar.exeのパス)", "%RarPath%"))
                Me.Items.Add(New ItemInsertingInTextBox("%ArcPath% (書庫ファイルのパス)", "%ArcPath%"))
                Me.Items.Add(ToolStripDelimitedContextArgument)
                Me.Items.Add(New ToolStripSeparator())
                Me.Items.Add(ToolStripProcess)
                e.Cancel = False
            End If
            MyBase.OnOpening(e)
        End Sub
    End Class

    Public Class InsertTextInCmdContextMenu : Inherits CustomContextMenu
        Public Sub New()
            MyBase.New(Nothing)
        End Sub

        ''' <summary>
        ''' Adds the extraction directory, in both forms, to the scan-command set.
        ''' </summary>
        Protected Overrides Sub OnOpening(e As System.ComponentModel.CancelEventArgs)
            Me.Items.Clear()
            If Me.TextBox IsNot Nothing Then
                Dim ToolStripDelimitedContextArgument As New ToolStripMenuItem("ダブルクオーテーション付与済みで置換されるワード")
                ToolStripDelimitedContextArgument.DropDownItems.Add(New ItemInsertingInTextBox("%_RarPath_%", "%_RarPath_%"))
                ToolStripDelimitedContextArgument.DropDownItems.Add(New ItemInsertingInTextBox("%_ArcPath_%", "%_ArcPath_%"))
                ToolStripDelimitedContextArgument.DropDownItems.Add(New ItemInsertingInTextBox("%_ExtractDir_%", "%_ExtractDir_%"))

                Dim ToolStripProcess As New ToolStripMenuItem("プロセスコントロール")
                ToolStripProcess.DropDownItems.Add(New ItemInsertingInTextBox("%CreateWindow% (プロセス起動時にウィンドウ表示)", "%CreateWindow%"))
                ToolStripProcess.DropDownItems.Add(New ItemInsertingInTextBox("%IgnoreStdOut% (プロセス実行時、標準出力を読み取らない)", "%IgnoreStdOut%"))

                Me.Items.Add(New ItemInsertingInTextBox("%% (%記号のエスケープ)", "%%"))
                Me.Items.Add(New ItemInsertingInTextBox("%RarPath% (Rar.exeのパス)", "%RarPath%"))
                Me.Items.Add(New ItemInsertingInTextBox("%ArcPath% (書庫ファイルのパス)", "%ArcPath%"))
                Me.Items.Add(New ItemInsertingInTextBox("%ExtractDir% (書庫を展開したディレクトリパス)", "%ExtractDir%"))
                Me.Items.Add(ToolStripDelimitedContextArgument)
                Me.Items.Add(New ToolStripSeparator())
                Me.Items.Add(ToolStripProcess)
                e.Cancel = False
            End If
            MyBase.OnOpening(e)
        End Sub
    End Class

    Public Class InsertTextInEntryCmdContextMenu : Inherits CustomContextMenu
        Public Sub New()
            MyBase.New(Nothing)
        End Sub

        ''' <summary>
        ''' For entry commands, adds the entry path in both forms and offers %StayPrompt% in place
        ''' of %IgnoreStdOut%.
        ''' </summary>
        Protected Overrides Sub OnOpening(e As System.ComponentModel.CancelEventArgs)
            Me.Items.Clear()
            If Me.TextBox IsNot Nothing Then
                Dim ToolStripDelimitedContextArgument As New ToolStripMenuItem("ダブルクオーテーション付与済みで置換されるワード")
                ToolStripDelimitedContextArgument.DropDownItems.Add(New ItemInsertingInTextBox("%_RarPath_%", "%_RarPath_%"))
                ToolStripDelimitedContextArgument.DropDownItems.Add(New ItemInsertingInTextBox("%_ArcPath_%", "%_ArcPath_%"))
                ToolStripDelimitedContextArgument.DropDownItems.Add(New ItemInsertingInTextBox("%_EntryPath_%", "%_EntryPath_%"))

                Dim ToolStripProcess As New ToolStripMenuItem("プロセスコントロール")
                ToolStripProcess.DropDownItems.Add(New ItemInsertingInTextBox("%CreateWindow% (プロセス起動時にウィンドウ表示)", "%CreateWindow%"))
                ToolStripProcess.DropDownItems.Add(New ItemInsertingInTextBox("%StayPrompt% (実行後のプロンプト画面を残す)", "%StayPrompt%"))

                Me.Items.Add(New ItemInsertingInTextBox("%% (%記号のエスケープ)", "%%"))
                Me.Items.Add(New ItemInsertingInTextBox("%RarPath% (Rar.exeのパス)", "%RarPath%"))
                Me.Items.Add(New ItemInsertingInTextBox("%ArcPath% (書庫ファイルのパス)", "%ArcPath%"))
                Me.Items.Add(New ItemInsertingInTextBox("%EntryPath% (書庫エントリーのパス)", "%EntryPath%"))
                Me.Items.Add(ToolStripDelimitedContextArgument)
                Me.Items.Add(New ToolStripSeparator())
                Me.Items.Add(ToolStripProcess)
                e.Cancel = False
            End If
            ' The base raises the Opening event after the items are in place, so handlers see the
            ' finished list.
            MyBase.OnOpening(e)
        End Sub
    End Class


End Class
