Imports System.Linq
Imports System.Windows.Forms
Imports Logic.Collections
Imports Logic.DataGridViewUtility
Imports Xunit

Public Class CollectionsTests

	Private Class Item
		Inherits KeyBase(Of String)
		Public Sub New(ByVal key As String)
			MyBase.New(key)
		End Sub
	End Class

	<Fact>
	Public Sub KeyedCollectionGivesNothingForUnknownKey()
		Dim c As New KeyBase(Of String).Collection(Of Item)
		Dim a As New Item("/a.zip")
		' The lookups below show that an unknown or removed key gives Nothing instead of throwing.
		c.Add(a, Nothing)
		Assert.Same(a, c("/a.zip"))
		Assert.Null(c("/b.zip"))
		Assert.True(c.Remove("/a.zip"))
		Assert.Null(c("/a.zip"))
	End Sub

	Private Count As Integer
	Private Sub Handler(ByVal sender As Object, ByVal e As EventArgs)
		Count += 1
	End Sub

	<Fact>
	Public Sub UniqueEventsHoldsAHandlerOnce()
		Dim ev As New Logic.UniqueEvents(Of EventArgs)
		ev.Add(AddressOf Handler)
		' Adding the same handler twice must leave one call per Invoke, and one Remove must leave
		' none.
		ev.Add(AddressOf Handler)
		ev.Invoke(Me, EventArgs.Empty)
		Assert.Equal(1, Count)
		ev.Remove(AddressOf Handler)
		ev.Invoke(Me, EventArgs.Empty)
		Assert.Equal(1, Count)
	End Sub

	<Fact>
	Public Sub ColumnLayoutRestoresOrderWidthAndVisibility()
		Using grid As New DataGridView
			For Each n In {"a", "b", "c", "d"}
				grid.Columns.Add(n, n)
			Next
			Dim layout As New ColumnDisplayInf.Collection
			layout.AddRange({New ColumnDisplayInf With {.Name = "d", .DisplayIndex = 0, .Width = 40},
							 New ColumnDisplayInf With {.Name = "a", .DisplayIndex = 1, .Width = 50, .Visible = False},
							 New ColumnDisplayInf With {.Name = "c", .DisplayIndex = 2, .Width = 60},
							 New ColumnDisplayInf With {.Name = "b", .DisplayIndex = 3, .Width = 70}})
			' Apply sets each named column's display order, width and visibility. Present reads
			' the same back, in display order d, a, c, b.
			layout.Apply(grid)
			Dim shown = grid.Columns.Cast(Of DataGridViewColumn)().OrderBy(Function(c) c.DisplayIndex)
			Assert.Equal("d40True a50False c60True b70True", String.Join(" ", shown.Select(Function(c) c.Name & c.Width & c.Visible)))
			Dim saved As New ColumnDisplayInf.Collection
			saved.Present(grid)
			Assert.Equal({"d", "a", "c", "b"}, saved.OrderBy(Function(x) x.DisplayIndex).Select(Function(x) x.Name).ToArray())
		End Using
	End Sub

End Class
