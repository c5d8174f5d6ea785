Imports Logic.Math
Imports Xunit

Public Class MathTests

	<Fact>
	Public Sub ModeBinsHoldTheValuesOfTheFullestBins()
		Dim h As New Statistics.AutoHistogram(Of Integer)({100, 101, 500, 102, 103, 1000})
		' The four values near 100 share the fullest bins while 500 and 1000 stand apart, so
		' ModeBins returns exactly those four, in input order; their mean is (100+101+102+103)/4 =
		' 101.5.
		Assert.Equal({100, 101, 102, 103}, h.ModeBins)
		Assert.Equal(101.5, h.ModeBins.Average())
		Assert.Equal({1, 9, 1, 9}, New Statistics.AutoHistogram(Of Double)({1, 9, 1, 9}, 0, 0).ModeBins.Select(Function(v) CInt(v)))
		Assert.Equal({5, 5}, New Statistics.AutoHistogram(Of Integer)({5, 5}).ModeBins)
	End Sub

	<Fact>
	Public Sub SamplingSpreadsEvenly()
		Dim items = Enumerable.Range(0, 10).ToArray()
		' From indices 0 to 9, picking 5 gives every second index from 1, and picking 3 gives 1, 5
		' and 8; asking for more than there are returns all items, and zero returns none.
		Assert.Equal({1, 3, 5, 7, 9}, Statistics.GetDawnSampling(items, 5))
		Assert.Equal({1, 5, 8}, Statistics.GetDawnSampling(items, 3))
		Assert.Equal(items, Statistics.GetDawnSampling(items, 20))
		Assert.Empty(Statistics.GetDawnSampling(items, 0))
	End Sub

End Class
