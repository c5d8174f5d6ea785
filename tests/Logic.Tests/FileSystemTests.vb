Imports System.IO
Imports System.Xml.Serialization
Imports Logic.FileSystem
Imports Xunit

Public Class FileSystemTests

	<Fact>
	Public Sub PathPartsCanBeReadAndReplaced()
		Dim p As New Logic.FileSystem.Path("/w/src/book.zip")
		Assert.Equal("book.zip", p.Name.ToString)
		Assert.Equal("book", p.NameWithoutExtention.ToString)
		Assert.Equal("zip", p.Extention.ToString)
		Assert.Equal("/w/src", p.Parent.ToString)

		' Assigning Parent or Extention rebuilds the full path; an empty extension drops the dot
		' as well.
		p.Parent = "/tmp/x"
		Assert.Equal("/tmp/x/book.zip", p.ToString)
		p.Extention = String.Empty
		Assert.Equal("/tmp/x/book", p.ToString)
		Assert.False(p.HasExtention)
		' A trailing slash is ignored, so the name taken is "vol.1"; setting "rar" then replaces
		' ".1".
		p.Name = New Logic.FileSystem.Path("/src/vol.1/")
		p.Extention = "rar"
		Assert.Equal("/tmp/x/vol.rar", p.ToString)
		p.NameWithoutExtention = "v2"
		Assert.Equal("/tmp/x/v2.rar", p.ToString)
	End Sub

	<Fact>
	Public Sub PathsCompareElementByElementIgnoringCase()
		Assert.True(New Logic.FileSystem.Path("/A/b.zip").Equals("/a/B.zip/"))
		' Elements are compared one by one: "a" sorts before "a b", whatever follows.
		Assert.True(PathBase.Compare("a/b", "a b/c") < 0)
		Assert.True(New Logic.FileSystem.Path("/").IsRootOnly)
		Assert.False(New Logic.FileSystem.Path("/a").IsRootOnly)
		Dim list As New Logic.FileSystem.Path.Collection
		list.Add("/a/B.zip")
		Assert.True(list.Contains("/a/b.zip"))
		Assert.True(list.Remove("/A/b.zip"))
		Assert.Equal(0, list.Count)
	End Sub

	<Fact>
	Public Sub ExtentionListsAreNormalizedAndIgnoreCase()
		' Separators ";", "," and space are accepted, with "*." and "." prefixes stripped. A
		' case-insensitive duplicate keeps its first spelling, giving "JPG;png".
		Dim list As Extention.Collection = "*.JPG; png,.jpg"
		Assert.Equal("JPG;png", list.ToString)
		Assert.True(list.Contains(".jpg"))
		Assert.False(list.Contains("gif"))
		' Only paths whose extension is in the list are kept; a bare "jpg" has no extension and is
		' dropped.
		Assert.Equal({"a/b.Jpg"}, Logic.FileSystem.Path.GetIntersectCollection({"a/b.Jpg", "c.txt", "jpg"}, list))
		' An empty source string gives Nothing from ToArray, not an empty array.
		Assert.Null(New Extention.Collection(String.Empty).ToArray)
	End Sub

	Public Class Saved
		Public Property Dir As Logic.FileSystem.Path
		Public Property Exts As Extention.Collection
	End Class

	<Fact>
	Public Sub PathAndExtentionListAreSavedAsText()
		Dim s As New XmlSerializer(GetType(Saved))
		Dim w As New StringWriter
		' Both values are set from strings by conversion; the serializer writes them as plain text
		' and reads them back the same way.
		s.Serialize(w, New Saved With {.Dir = "/w/a b", .Exts = "zip;rar"})
		Assert.Contains("<Exts>zip;rar</Exts>", w.ToString)
		Dim r = DirectCast(s.Deserialize(New StringReader(w.ToString)), Saved)
		Assert.Equal("/w/a b", r.Dir.ToString)
		Assert.Equal("zip;rar", r.Exts.ToString)
	End Sub

End Class
