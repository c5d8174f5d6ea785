Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Windows.Forms

Namespace Logic

	''' <summary>DataGridView helpers: stored column layout, the column menu and scrolling.</summary>
	Public Module DataGridViewUtility

		''' <summary>The stored layout of one column, found by the column's Name.</summary>
		Public Class ColumnDisplayInf
			Public Property Name As String
			Public Property DisplayIndex As Integer
			Public Property Width As Integer
			Public Property Visible As Boolean = True

			''' <summary>The layout of a grid's columns, kept in the configuration (XML).</summary>
			Public Class Collection
				Inherits List(Of ColumnDisplayInf)

				''' <summary>
				''' Gives each grid column that has an entry its stored width (when above 0) and
				''' visibility, and puts those columns in their stored order after the columns that have
				''' no entry.
				''' </summary>
				Public Sub Apply(ByVal grid As DataGridView)
					Dim last As Integer = grid.Columns.Count - 1
					For Each inf In Me.OrderBy(Function(x) x.DisplayIndex).ToArray()
						If inf.Name Is Nothing OrElse Not grid.Columns.Contains(inf.Name) Then Continue For
						Dim col = grid.Columns(inf.Name)
						If 0 < inf.Width Then col.Width = inf.Width
						col.Visible = inf.Visible
						' Moving each column to the end in stored order leaves them in that order. Mono
						' places a column given an equal display index by column index, so it can stop
						' one short of the end; a value past the end (which Mono takes) moves it there.
						col.DisplayIndex = last
						If col.DisplayIndex <> last Then col.DisplayIndex = last + 1
					Next
				End Sub

				''' <summary>Replaces the entries with the current layout of every column of the grid.</summary>
				Public Sub Present(ByVal grid As DataGridView)
					Clear()
					For Each col As DataGridViewColumn In grid.Columns
						Add(New ColumnDisplayInf With {.Name = col.Name, .DisplayIndex = col.DisplayIndex, .Width = col.Width, .Visible = col.Visible})
					Next
				End Sub
			End Class
		End Class

		''' <summary>
		''' The context menu of a grid. It stands for the base menu: opening it opens the base menu
		''' (so the base menu's own Opening code runs and its items keep their owner), with the extra
		''' items and a submenu holding a check item per column added at the end. Checking an item
		''' shows or hides its column and stores the layout. Fixed columns get no item.
		''' </summary>
		Public Class ColumnVisibleControlMenu
			Inherits ContextMenuStrip

			Private ReadOnly FixedColumns As String()
			Private ReadOnly ColumnLayout As ColumnDisplayInf.Collection
			Private ReadOnly BaseMenu As ContextMenuStrip
			Private ReadOnly ExtraItems As ToolStripItem()
			Private Grid As DataGridView

			Public Sub New(ByVal fixedColumns As String(), ByVal layout As ColumnDisplayInf.Collection, ByVal baseMenu As ContextMenuStrip, ByVal extraItems As ToolStripItem())
				Me.FixedColumns = If(fixedColumns, New String() {})
				Me.ColumnLayout = layout
				Me.BaseMenu = baseMenu
				Me.ExtraItems = If(extraItems, New ToolStripItem() {})
			End Sub

			Protected Overrides Sub OnOpening(ByVal e As CancelEventArgs)
				' This strip is never shown itself.
				e.Cancel = True
				Grid = TryCast(SourceControl, DataGridView)
				If Grid Is Nothing Then Grid = FindGrid(Application.OpenForms.Cast(Of Control)())
				AddHandler BaseMenu.Opening, AddressOf BaseMenu_Opening
				Try
					If SourceControl IsNot Nothing Then
						BaseMenu.Show(SourceControl, SourceControl.PointToClient(Cursor.Position))
					Else
						BaseMenu.Show(Cursor.Position)
					End If
				Finally
					RemoveHandler BaseMenu.Opening, AddressOf BaseMenu_Opening
				End Try
			End Sub

			''' <summary>The grid this menu is set on (Mono leaves SourceControl empty).</summary>
			Private Function FindGrid(ByVal controls As IEnumerable(Of Control)) As DataGridView
				For Each c In controls
					If TypeOf c Is DataGridView AndAlso c.ContextMenuStrip Is Me Then Return DirectCast(c, DataGridView)
					Dim found = FindGrid(c.Controls.Cast(Of Control)())
					If found IsNot Nothing Then Return found
				Next
				Return Nothing
			End Function

			Private Sub BaseMenu_Opening(ByVal sender As Object, ByVal e As CancelEventArgs)
				' Items left by an earlier opening (of this or an older menu on the same base) go first.
				For Each old In BaseMenu.Items.OfType(Of ToolStripItem)().Where(Function(x) TypeOf x Is ColumnsItem OrElse TypeOf x Is ColumnsSeparator).ToArray()
					BaseMenu.Items.Remove(old)
				Next
				For Each extra In ExtraItems
					If Not BaseMenu.Items.Contains(extra) Then BaseMenu.Items.Add(extra)
				Next
				If Grid IsNot Nothing Then
					BaseMenu.Items.Add(New ColumnsSeparator)
					BaseMenu.Items.Add(New ColumnsItem(Grid, FixedColumns, ColumnLayout))
				End If
			End Sub

			Private Class ColumnsSeparator
				Inherits ToolStripSeparator
			End Class

			Private Class ColumnsItem
				Inherits ToolStripMenuItem

				Public Sub New(ByVal grid As DataGridView, ByVal fixedColumns As String(), ByVal layout As ColumnDisplayInf.Collection)
					MyBase.New("表示する列")
					For Each col In grid.Columns.Cast(Of DataGridViewColumn)().OrderBy(Function(c) c.DisplayIndex)
						If fixedColumns.Contains(col.Name) Then Continue For
						Dim column = col
						Dim item As New ToolStripMenuItem(column.HeaderText) With {.Checked = column.Visible}
						AddHandler item.Click,
							Sub()
								column.Visible = Not column.Visible
								If layout IsNot Nothing Then layout.Present(grid)
							End Sub
						DropDownItems.Add(item)
					Next
				End Sub
			End Class
		End Class

		''' <summary>Scrolls the cell's grid so that the cell is shown (as the row overload does); Nothing does nothing.</summary>
		Public Sub ScrollTo(ByVal cell As DataGridViewCell)
			If cell Is Nothing OrElse cell.DataGridView Is Nothing OrElse cell.RowIndex < 0 OrElse cell.ColumnIndex < 0 Then Return
			ScrollTo(cell.OwningRow)
			Dim grid = cell.DataGridView
			If Not cell.OwningColumn.Visible OrElse cell.OwningColumn.Frozen Then Return
			' The scrolling columns, in display order.
			Dim cols = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso Not c.Frozen).OrderBy(Function(c) c.DisplayIndex).ToList()
			Dim first = cols.FindIndex(Function(c) c.Index = grid.FirstDisplayedScrollingColumnIndex)
			Dim target = FirstShown(first, cols.IndexOf(cell.OwningColumn), grid.DisplayedColumnCount(False))
			If target <> first Then grid.FirstDisplayedScrollingColumnIndex = cols(target).Index
		End Sub

		''' <summary>
		''' Scrolls the row's grid so that the row is shown: at the top when it lies above the shown
		''' rows, at the bottom when below. Nothing does nothing.
		''' </summary>
		Public Sub ScrollTo(ByVal row As DataGridViewRow)
			If row Is Nothing OrElse row.DataGridView Is Nothing OrElse row.Index < 0 OrElse Not row.Visible OrElse row.Frozen Then Return
			Dim grid = row.DataGridView
			Dim first = grid.FirstDisplayedScrollingRowIndex
			Dim target = FirstShown(first, row.Index, grid.DisplayedRowCount(False))
			If target <> first Then grid.FirstDisplayedScrollingRowIndex = target
		End Sub

		''' <summary>
		''' The first shown position that brings position index into view when count positions from
		''' current are fully shown (Mono reports no display rectangles, so positions are counted).
		''' </summary>
		Private Function FirstShown(ByVal current As Integer, ByVal index As Integer, ByVal count As Integer) As Integer
			count = System.Math.Max(1, count)
			If current < 0 OrElse index < current Then Return index
			If index < current + count Then Return current
			Return index - count + 1
		End Function

	End Module

End Namespace
