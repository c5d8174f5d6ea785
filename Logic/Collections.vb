Imports System.Collections.Generic
Imports System.Collections.ObjectModel

Namespace Logic.Collections

	''' <summary>An item known by a key; KeyBase(Of K).Collection keeps such items by their key.</summary>
	Public Class KeyBase(Of K)

		Private ReadOnly m_Key As K

		Public Sub New()
		End Sub

		Public Sub New(ByVal key As K)
			m_Key = key
		End Sub

		Public ReadOnly Property Key As K
			Get
				Return m_Key
			End Get
		End Property

		''' <summary>Items kept by their Key; one item per key.</summary>
		Public Class Collection(Of T As KeyBase(Of K))

			Private ReadOnly Items As New Dictionary(Of K, T)

			''' <summary>
			''' Adds the item under its Key. An item with the same key is replaced when IsOverwrite is
			''' True; otherwise it makes Add throw ArgumentException.
			''' </summary>
			Public Sub Add(ByVal item As T, Optional ByVal IsOverwrite As Boolean = False)
				If IsOverwrite Then
					Items(item.Key) = item
				Else
					Items.Add(item.Key, item)
				End If
			End Sub

			Public Function Contains(ByVal key As K) As Boolean
				Return Items.ContainsKey(key)
			End Function

			''' <summary>Removes the item with that key; returns False when there was none.</summary>
			Public Function Remove(ByVal key As K) As Boolean
				Return Items.Remove(key)
			End Function

			''' <summary>The item with that key, or Nothing when there is none.</summary>
			Default Public ReadOnly Property Item(ByVal key As K) As T
				Get
					Dim found As T = Nothing
					Items.TryGetValue(key, found)
					Return found
				End Get
			End Property

		End Class

	End Class

	''' <summary>A key and its value.</summary>
	Public Interface IKeyValuePair(Of K, V)
		ReadOnly Property Key As K
		ReadOnly Property Value As V
	End Interface

	''' <summary>A key and its value, fixed at construction.</summary>
	Public Class KeyValuePair(Of K, V)
		Implements IKeyValuePair(Of K, V)

		Private ReadOnly m_Key As K
		Private ReadOnly m_Value As V

		Public Sub New(ByVal key As K, ByVal value As V)
			m_Key = key
			m_Value = value
		End Sub

		Public ReadOnly Property Key As K Implements IKeyValuePair(Of K, V).Key
			Get
				Return m_Key
			End Get
		End Property

		Public ReadOnly Property Value As V Implements IKeyValuePair(Of K, V).Value
			Get
				Return m_Value
			End Get
		End Property

	End Class

	''' <summary>A read-only dictionary whose keys, values and enumeration follow the key order.</summary>
	Public Class ReadOnlySortedDictionary(Of K, V)
		Inherits ReadOnlyDictionary(Of K, V)

		''' <summary>Takes every pair; a repeated key throws ArgumentException.</summary>
		Public Sub New(ByVal pairs As IEnumerable(Of IKeyValuePair(Of K, V)))
			MyBase.New(ToSorted(pairs))
		End Sub

		Private Shared Function ToSorted(ByVal pairs As IEnumerable(Of IKeyValuePair(Of K, V))) As SortedDictionary(Of K, V)
			Dim d As New SortedDictionary(Of K, V)
			For Each p In pairs
				d.Add(p.Key, p.Value)
			Next
			Return d
		End Function

		Public Shared Narrowing Operator CType(ByVal pairs As IKeyValuePair(Of K, V)()) As ReadOnlySortedDictionary(Of K, V)
			Return New ReadOnlySortedDictionary(Of K, V)(pairs)
		End Operator

	End Class

End Namespace
