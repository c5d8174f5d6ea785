Namespace My

	Partial Friend Class MyApplication

		Protected Overrides Sub OnCreateMainForm()
			Me.MainForm = Global.LANVIREL.PELDERIA.AppDlg
		End Sub

	End Class

End Namespace
