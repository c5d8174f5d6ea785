Imports System
Imports System.Collections.Generic
Imports System.Globalization
Imports System.Linq

Namespace Logic

	''' <summary>Numbers and statistics.</summary>
	Public Module Math

		''' <summary>The arithmetic mean.</summary>
		Public Function Average(Of T As IConvertible)(ByVal values As IEnumerable(Of T)) As Double
			Return values.Average(Function(v) v.ToDouble(CultureInfo.InvariantCulture))
		End Function

		Public NotInheritable Class Statistics

			Private Sub New()
			End Sub

			''' <summary>
			''' A sample of count items spread evenly over the source, each taken from the middle of
			''' its share: 10 items sampled by 5 give the items 1, 3, 5, 7 and 9. Asking for as many
			''' items as there are, or more, gives them all.
			''' </summary>
			Public Shared Function GetDawnSampling(Of T)(ByVal source As T(), ByVal count As Integer) As T()
				If source.Length <= count Then Return DirectCast(source.Clone(), T())
				If count <= 0 Then Return New T() {}
				Dim sample(count - 1) As T
				For i = 0 To count - 1
					sample(i) = source(CInt(System.Math.Floor((2 * i + 1) * CLng(source.Length) / (2 * count))))
				Next
				Return sample
			End Function

			''' <summary>
			''' A histogram of equal-width bins spanning the data. The bin count, when not given, is
			''' Sturges' choice (log2 of the number of values, rounded up, plus one).
			''' </summary>
			Public Class AutoHistogram(Of T As IConvertible)

				''' <summary>The values that fall into the fullest bin, or bins when several tie, in their order.</summary>
				Public ReadOnly Property ModeBins As New ValueList

				''' <summary>A list of values that can give its own mean, for callers without LINQ.</summary>
				Public Class ValueList
					Inherits List(Of T)

					Public Function Average() As Double
						Return Global.Logic.Math.Average(Me)
					End Function
				End Class

				''' <param name="binCount">The number of bins; 0 chooses it from the data.</param>
				''' <param name="binWidth">The width of a bin; 0 divides the data's range by the bin count.</param>
				Public Sub New(ByVal values As IEnumerable(Of T), Optional ByVal binCount As Integer = 0, Optional ByVal binWidth As Double = 0)
					Dim data = values.ToList()
					If data.Count = 0 Then Return
					Dim x = data.Select(Function(v) v.ToDouble(CultureInfo.InvariantCulture)).ToArray()
					Dim min = x.Min()
					Dim range = x.Max() - min
					If binCount <= 0 Then binCount = CInt(System.Math.Ceiling(System.Math.Log(x.Length, 2))) + 1
					If binWidth > 0 Then
						binCount = System.Math.Max(1, CInt(System.Math.Ceiling(range / binWidth)))
					Else
						binWidth = range / binCount
					End If
					If binWidth <= 0 Then
						ModeBins.AddRange(data)
						Return
					End If

					Dim bin = x.Select(Function(v) System.Math.Min(CInt(System.Math.Floor((v - min) / binWidth)), binCount - 1)).ToArray()
					Dim counts(binCount - 1) As Integer
					For Each b In bin
						counts(b) += 1
					Next
					Dim most = counts.Max()
					For i = 0 To data.Count - 1
						If counts(bin(i)) = most Then ModeBins.Add(data(i))
					Next
				End Sub
			End Class
		End Class

	End Module

End Namespace
