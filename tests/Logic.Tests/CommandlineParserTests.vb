Imports Logic.CommandlineParser
Imports Logic.CommandlineParser.Arguments
Imports Xunit

Public Class CommandlineParserTests

	<Fact>
	Public Sub SwitchesTakeTheirValuesAndTheRestArePositional()
		' Each entry gives a short code, its long name(s) and how many values follow; d takes
		' none.
		Dim info = CType({New NamedParameterInfo("r"c, "rar", 1), New NamedParameterInfo("h"c, {"lh", "limitheight"}, 1), New NamedParameterInfo("d"c, 0)}, SplitInfo)
		Assert.Equal("h"c, info(1).Code)
		' "-20" is taken as h's value, not as a switch. The trailing "-h" has no value left, so it
		' counts toward Exists but adds no value.
		Dim p As New Parameter.Collection(info, {"-r", "/bin/rar", "a.zip", "-d", "--limitheight", "10", "-lh", "-20", "-d", "b.zip", "-h"})
		Assert.Equal({"/bin/rar"}, p("r"c).Params)
		Assert.Equal(3, p("h"c).Exists)
		Assert.Equal({"10", "-20"}, p("h"c).Params)
		Assert.Equal(2, p("d"c).Exists)
		' Arguments not consumed by a switch are gathered under the code ChrW(0).
		Assert.Equal({"a.zip", "b.zip"}, p(ChrW(0)).Params)
		Assert.Equal(0, p("w"c).Exists)
		Assert.Empty(p("w"c).Params)
	End Sub

	<Theory>
	<InlineData("""C:\a b\rar.exe""""C:\x y.rar""", "C:\a b\rar.exe", """C:\x y.rar""")>
	<InlineData("  cmd /c dir ", "cmd", "/c dir")>
	<InlineData("notepad.exe", "notepad.exe", "")>
	Public Sub CommandLineSplitsIntoProgramAndArguments(line As String, process As String, arguments As String)
		Dim r As New ParseResult(line)
		Assert.Equal(process, r.Process)
		Assert.Equal(arguments, r.Arguments)
		Assert.Equal(line, r.ToString)
	End Sub

End Class
