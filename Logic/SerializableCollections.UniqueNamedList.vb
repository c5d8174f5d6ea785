Namespace Logic.SerializableCollections

	''' <summary>
	''' An ordered list in which no two items share a Name (compared exactly, case included). Items are found by
	''' their current Name, so a renamed item is found by its new one. It serializes as a collection (Add).
	''' </summary>
	<Serializable()>
	Public Class UniqueNamedList(Of T As INamed)
		Implements IEnumerable(Of T)

		Private ReadOnly ary As New List(Of T)

		Public ReadOnly Property Count As Integer
			Get
				Return Me.ary.Count
			End Get
		End Property

		''' <summary>The item at index.</summary>
		Default Public ReadOnly Property Item(ByVal index As Integer) As T
			Get
				Return Me.ary(index)
			End Get
		End Property

		''' <summary>The item named name, or Nothing when there is none.</summary>
		Default Public ReadOnly Property Item(ByVal name As String) As T
			Get
				Dim i As Integer = Me.IndexOf(name)
				If i < 0 Then
					Return Nothing
				End If
				Return Me.ary(i)
			End Get
		End Property

		''' <summary>Appends item; False, and nothing added, when its name is taken.</summary>
		Public Function Add(ByVal item As T) As Boolean
			Return Me.Insert(item, Me.ary.Count)
		End Function

		''' <summary>Puts item at index (0 to Count); False, and nothing added, when its name is taken.</summary>
		Public Function Insert(ByVal item As T, ByVal index As Integer) As Boolean
			If 0 <= Me.IndexOf(item.Name) Then
				Return False
			End If
			Me.ary.Insert(index, item)
			Return True
		End Function

		''' <summary>Removes the item named name; False when there is none.</summary>
		Public Function Remove(ByVal name As String) As Boolean
			Dim i As Integer = Me.IndexOf(name)
			If i < 0 Then
				Return False
			End If
			Me.ary.RemoveAt(i)
			Return True
		End Function

		Private Function IndexOf(ByVal name As String) As Integer
			Return Me.ary.FindIndex(Function(x) String.Equals(x.Name, name))
		End Function

		Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
			Return Me.ary.GetEnumerator()
		End Function

		Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
			Return Me.GetEnumerator()
		End Function

	End Class

End Namespace
