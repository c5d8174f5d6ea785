''' <summary>The data set behind the log grid of <see cref="StretchEchoPanel"/>: one table of time, type and text.</summary>
Public Class LogDataSet
	Inherits System.Data.DataSet

	Public ReadOnly Property LogTable As New LogTableDataTable

	Public Sub New()
		Tables.Add(LogTable)
	End Sub

	Public Class LogTableDataTable
		Inherits System.Data.DataTable

		Public Sub New()
			MyBase.New("LogTable")
			Columns.Add("Time", GetType(Date))
			Columns.Add("Type", GetType(String))
			Columns.Add("Text", GetType(String))
		End Sub

		Public Function AddLogTableRow(ByVal Time As Date, ByVal Type As String, ByVal Text As String) As System.Data.DataRow
			Return Rows.Add(Time, Type, Text)
		End Function
	End Class
End Class
