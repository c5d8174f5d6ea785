''' <summary>
''' Copies its text into Label1 and grows the minimum height to fit the label plus bottom padding.
''' </summary>
Public Class SingleLineLabel

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)
        Label1.Text = Me.Text
        ' Size is a structure, so the edited copy must be assigned back; the width is kept.
        Dim newMinimumSize As Size = Me.MinimumSize
        newMinimumSize.Height = Label1.Top + Label1.Height + Me.Padding.Bottom
        Me.MinimumSize = newMinimumSize
    End Sub
End Class
