' Keeps a progress label and progress bar in step with an AppBase's log and progress callbacks. It
' subscribes to those callbacks when an AppBase is assigned and unsubscribes when the control is
' disposed. Callbacks are moved onto the UI thread. The import and export menu clicks are passed
' on to the parent dialog.
Partial Public Class TreeView
    Implements IAppBase

    Public Sub New()
        InitializeComponent()
        Me.MenuStrip.Renderer = New AppDlg.ToolStripCustomRenderer '右クリックメニューに表示される左側ブランクカラーを消去
        ' Each menu item's width is added to the designer minimum, so a minimum width of 100 with
        ' items of 40 and 60 becomes 200.
        Dim ms As Size = MinimumSize
        Dim tsb As ToolStripItem
        For Each tsb In MenuStrip.Items
            ms.Width += tsb.Width
        Next
        MinimumSize = ms
    End Sub

    Public ReadOnly Property AppDlg() As AppDlg
        Get
            ' Returns Nothing unless the parent form is an AppDlg, and the click handlers below
            ' rely on this.
            Return TryCast(ParentForm, AppDlg)
        End Get
    End Property

#Region "AppBase 関連処理"
    Private m_AppBase As AppBase
    Public Property AppBase() As AppBase Implements IAppBase.AppBase
        Get
            Return m_AppBase
        End Get
        Set(ByVal value As AppBase)
            ' The old AppBase's handlers are removed first, so assigning Nothing just
            ' unsubscribes.
            If AppBase IsNot Nothing Then
                AppBase.Echoing.Log.Remove(New Logic.Echoes(Of AppBase.AppendLogArgs).Handler(AddressOf AppendLog))
                AppBase.Echoing.Progress.Remove(New Logic.Echoes(Of AppBase.ProgressArgs).Handler(AddressOf OnProgress))
            End If
            m_AppBase = value
            If value Is Nothing Then
                Return
            End If
            AppBase.Echoing.Log.Add(New Logic.Echoes(Of AppBase.AppendLogArgs).Handler(AddressOf AppendLog))
            AppBase.Echoing.Progress.Add(New Logic.Echoes(Of AppBase.ProgressArgs).Handler(AddressOf OnProgress))
        End Set
    End Property
    Private Sub TreeView_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        AppBase = Nothing
    End Sub
    Private Sub AppendLog(ByVal e As AppBase.AppendLogArgs)
        ' Only ProgressOutline entries reach the label.
        If e.t = AppBase.AppendLogArgs.LogType.ProgressOutline Then
            If InvokeRequired Then
                Invoke(New Logic.Echoes(Of AppBase.AppendLogArgs).Handler(AddressOf AppendLog), e)
            Else
                ProgOutline.Text = e.Log
            End If
        End If
    End Sub

    Private Sub OnProgress(ByVal e As AppBase.ProgressArgs)
        If InvokeRequired Then
            ' Invoke runs this again on the UI thread and blocks the caller until it finishes.
            Invoke(New Logic.Echoes(Of AppBase.ProgressArgs).Handler(AddressOf OnProgress), e)
        Else
            ' A maximum of zero or less leaves the bar's maximum unchanged.
            If 0 < e.nMax And Prog.Maximum <> e.nMax Then
                Prog.Maximum = e.nMax
            End If
            Prog.Value = e.nValue
        End If
    End Sub

#End Region

    Private Sub FileImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileImport.Click
        AppDlg.FileImport()
    End Sub

    Private Sub FileExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExport.Click
        AppDlg.FileExport()
    End Sub
End Class
