' Shows a message in its Label. The AppBase and ReadOnly members only store values and do not
' affect the display.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Public Class ConfigMessagePanel
    Implements IAppBase
    Implements IReadOnly

    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Property AppBase As AppBase Implements IAppBase.AppBase
    Property [ReadOnly] As Boolean Implements IReadOnly.ReadOnly
    ''' <summary>
    ''' The text is kept only in the label and not in a separate field.
    ''' </summary>
    Property Message As String
        Get
            Return Label.Text
        End Get
        Set(ByVal value As String)
            Label.Text = value
        End Set
    End Property
End Class
