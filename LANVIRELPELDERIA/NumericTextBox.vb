' A numeric input control that wraps an inner text box and holds a Long value, shown as digits
' with an optional unit suffix. Setting Value, Unit, Maximum or Minimum rewrites the inner text
' through InnerTextBox_Flush, which tries to keep the caret and selection where they were. Typed
' text is read back only on Up, Down and Escape keys and on validation, and RoundRange clamps it
' to the optional limits. m_RegistedValue holds a snapshot taken on focus, which Escape restores
' and which unparsable text falls back to.
Imports System.ComponentModel

Public Class NumericTextBox
    Public Event ValueChanged(sender As Object, e As EventArgs)
    Public Event ValueValidated(sender As Object, e As EventArgs)

    ''' <summary>
    ''' 単位のテキストを取得、設定します。
    ''' </summary>
    Public Property Unit As String
        Get
            Return m_Unit
        End Get
        Set(value As String)
            m_Unit = value
            InnerTextBox_Flush()
        End Set
    End Property
    Private m_Unit As String

    ''' <summary>
    ''' 更新値を取得、設定します
    ''' </summary>
    Public Property Value As Long
        Get
            Return m_Value
        End Get
        Set(value As Long)
            m_Value = value
            InnerTextBox_Flush()
            RaiseEvent ValueChanged(Me, New EventArgs)
        End Set
    End Property
    ''' <summary>
    ''' m_RegistedValue is the snapshot restored by Escape and used by TryParse when text cannot be
    ''' parsed; m_Value is what is displayed.
    ''' </summary>
    Private m_RegistedValue, m_Value As Long

    ''' <summary>
    ''' 入力された値を丸めるときの最大値を取得、設定します
    ''' </summary>
    Public Property Maximum As Long?
        Get
            Return m_Maximum
        End Get
        Set(value As Long?)
            m_Maximum = value
            If value IsNot Nothing Then
                ' Both stored values are clamped at once, but ValueChanged is not raised even if
                ' m_Value drops; setting Nothing leaves both values unchanged.
                m_Value = Math.Min(value.Value, m_Value)
                m_RegistedValue = Math.Min(value.Value, m_RegistedValue)
                Me.InnerTextBox_Flush()
            End If
        End Set
    End Property
    Private m_Maximum As Long?
    ''' <summary>
    ''' 入力された値を丸めるときの最小値を取得、設定します
    ''' </summary>
    Public Property Minimum As Long?
        Get
            Return m_Minimum
        End Get
        Set(value As Long?)
            m_Minimum = value
            If m_Minimum IsNot Nothing Then
                m_Value = Math.Max(value.Value, m_Value)
                m_RegistedValue = Math.Max(value.Value, m_RegistedValue)
                Me.InnerTextBox_Flush()
            End If
        End Set
    End Property
    Private m_Minimum As Long?
    ''' <summary>
    ''' 矢印キーを押した時に増減する量を取得、設定します
    ''' </summary>
    Public Property Increment As Long
        Get
            Return m_Increment
        End Get
        Set(value As Long)
            ' Negative and zero steps are normalised, e.g. -5 becomes 5 and 0 becomes 1, so the
            ' arrow keys always move the value.
            m_Increment = Math.Max(1, Math.Abs(value))
        End Set
    End Property
    Private m_Increment As Long = 1

    ''' <summary>
    ''' 読み取り専用かどうかを取得、設定します
    ''' </summary>
    <DefaultValue(False)>
    Public Property [ReadOnly] As Boolean
        Get
            Return InnerTextBox.ReadOnly
        End Get
        Set(value As Boolean)
            InnerTextBox.ReadOnly = value
            ' The inner box's background color can change with ReadOnly, so it is copied onto the
            ' control to keep the two matching.
            Me.BackColor = InnerTextBox.BackColor
        End Set
    End Property

    Public Overrides Property Text As String
        Get
            Return InnerTextBox.Text
        End Get
        Set(value As String)
            ' Nothing resets both values to Minimum, or 0 without a Minimum, and blanks the box
            ' without raising ValueChanged.
            If value Is Nothing Then
                m_RegistedValue = m_Minimum.GetValueOrDefault
                m_Value = m_Minimum.GetValueOrDefault
                InnerTextBox.Text = Nothing
                Exit Property
            End If
            ' Unparsable text becomes Minimum when one is set, otherwise the snapshot, and the
            ' result is then clamped; e.g. with Minimum 10, "abc" gives 10.
            Dim nv As Long = RoundRange(Me.TryParse(value, m_Minimum))
            ' When the parsed value equals the current one, the snapshot is not updated either.
            If nv = m_Value Then Exit Property
            m_RegistedValue = nv
            Value = nv
        End Set
    End Property

    Private Function RoundRange(v As Long) As Long
        If m_Maximum IsNot Nothing Then v = Math.Min(m_Maximum.Value, v)
        If m_Minimum IsNot Nothing Then v = Math.Max(m_Minimum.Value, v)
        Return v
    End Function

    ''' <summary>
    ''' Value, Unit を元にテキストボックスを更新する
    ''' </summary>
    Private Sub InnerTextBox_Flush()
        ' caretAtEnd is true when the caret starts at the end of the old text; the caret is
        ' then kept at the end of the rewritten text.
        Dim selectionStart As Integer, selectionLength As Integer,
            caretAtEnd As Boolean = InnerTextBox.SelectionStart = InnerTextBox.Text.Length
        selectionStart = InnerTextBox.SelectionStart
        selectionLength = InnerTextBox.SelectionLength

        If String.IsNullOrWhiteSpace(Unit) Then
            InnerTextBox.Text = m_Value
        Else
            InnerTextBox.Text = m_Value & " " & Unit
        End If

        ' Example: text "12 kg" with the caret at 5 (the end) becomes "5 kg", and the caret moves
        ' to the new end at 4; a caret at 2 stays at 2.
        If caretAtEnd Or InnerTextBox.Text.Length < selectionStart Then
            InnerTextBox.SelectionStart = InnerTextBox.Text.Length
            InnerTextBox.SelectionLength = 0
        Else
            InnerTextBox.SelectionStart = selectionStart
            ' The selection is trimmed so it does not run past the end of the new, possibly
            ' shorter text.
            InnerTextBox.SelectionLength = Math.Min(selectionStart + selectionLength, InnerTextBox.Text.Length) - selectionStart
        End If
    End Sub

    Private Function TryParse(Optional s As String = Nothing, Optional FailedValue As Long? = Nothing) As Long
        If s Is Nothing Then s = InnerTextBox.Text
        ' Every occurrence of the unit is removed, so "15 kg" becomes "15 ", which Long.TryParse
        ' still accepts because its default style allows surrounding white space.
        If Not String.IsNullOrWhiteSpace(Unit) Then s = s.Replace(Unit, Nothing)
        Dim v As Long
        If Long.TryParse(s, v) Then Return v
        If FailedValue Is Nothing Then Return m_RegistedValue 'あと一回 FailedValue というチェックが入るのがアレだけど空欄対応もできるとして。ValueがNothing許容なら恐らく使わない
        Return FailedValue
    End Function


    Private Sub InnerTextBox_GotFocus(sender As Object, e As EventArgs) Handles InnerTextBox.GotFocus
        m_RegistedValue = m_Value
    End Sub

    Private Sub InnerTextBox_KeyDown(sender As Object, e As KeyEventArgs) Handles InnerTextBox.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ' The arrow keys parse the current text, not m_Value, so digits typed but not yet
                ' committed are used; e.g. with text "7", Increment 5 and Maximum 10, the value
                ' becomes 10. SuppressKeyPress stops the key from also moving the caret.
                Value = RoundRange(TryParse() + Increment)
                e.SuppressKeyPress = True
            Case Keys.Down
                Value = RoundRange(TryParse() - Increment)
                e.SuppressKeyPress = True
            Case Keys.Escape
                Value = m_RegistedValue
        End Select
    End Sub

    Private Sub InnerTextBox_Validated(ByVal sender As Object, e As EventArgs) Handles InnerTextBox.Validated
        ' Leaving the box commits the typed text, so ValueChanged is raised before ValueValidated.
        Value = RoundRange(TryParse())
        RaiseEvent ValueValidated(Me, e)
    End Sub

End Class
