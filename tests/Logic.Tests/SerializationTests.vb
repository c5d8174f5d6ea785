Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports Logic
Imports Logic.SerializableCollections
Imports Xunit

Public Class SerializationTests

	<Serializable()>
	Public Class Preset
		Implements INamed
		Private m_Name As String
		Public Sub New(ByVal name As String)
			m_Name = name
		End Sub
		Public Property Name As String Implements INamed.Name
			Get
				Return m_Name
			End Get
			Set(value As String)
				m_Name = value
			End Set
		End Property
	End Class

	<Serializable()> Public MustInherit Class Setting
	End Class

	<Serializable()> Public Class ZipSetting
		Inherits Setting
		Public Level As Integer
		Public Sub New(ByVal level As Integer)
			Me.Level = level
		End Sub
	End Class

	''' <summary>Serializable, no parameterless constructor, a field declared by its base type.</summary>
	<Serializable()> Public Class Payload
		''' <summary>
		''' Boolean? values let the round trip check that a key mapped to Nothing survives as a key
		''' with no value.
		''' </summary>
		Public Flags As New Dictionary(Of DayOfWeek, Boolean?)
		Public Presets As New UniqueNamedList(Of Preset)
		Public Setting As Setting
		Public Sub New(ByVal setting As Setting)
			Me.Setting = setting
		End Sub
	End Class

	''' <summary>Hands its XML to a Dictionary, as the window layout table does.</summary>
	Public Class SizeTable
		Implements IXmlSerializable
		Public ReadOnly Items As New Dictionary(Of Integer, Drawing.Size)
		Public Function GetSchema() As Schema.XmlSchema Implements IXmlSerializable.GetSchema
			Return Nothing
		End Function
		Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
			Items.ReadXml(reader)
		End Sub
		Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
			Items.WriteXml(writer)
		End Sub
	End Class

	Public Class OuterData
		Public Property Title As String
		Public Property Sizes As New SizeTable
		Public Property NoSizes As New SizeTable
		''' <summary>
		''' A holder nested in the payload of another holder is what the round-trip test exercises.
		''' </summary>
		Public Property Inner As Holder(Of Payload)
		Public Property Empty As Holder(Of Payload)
	End Class

	''' <summary>Not serializable as declared: no parameterless constructor and no Serializable.</summary>
	Public Class NoContract
		Public Property Value As Integer
		Public Sub New(ByVal value As Integer)
			Me.Value = value
		End Sub
	End Class

	''' <summary>Shows its payload read-only, so only its own XML can carry it.</summary>
	Public Class Holder(Of T)
		Inherits ProtectedSerializable(Of T)
		Public Sub New()
		End Sub
		Public Sub New(ByVal data As T)
			g = data
		End Sub
		''' <summary>
		''' There is no setter, so apart from the constructor only Import can replace the payload;
		''' the round-trip test expects an exported Holder built without data to read back with Data
		''' as Nothing.
		''' </summary>
		Public ReadOnly Property Data As T
			Get
				Return g
			End Get
		End Property
		Public Sub Import(ByVal path As String)
			ImportFromXml(path)
		End Sub
		Public Sub Export(ByVal path As String)
			ExportToXml(path)
		End Sub
	End Class

	Private Shared Function Names(ByVal l As UniqueNamedList(Of Preset)) As String
		' Names are joined in list order, so one string comparison checks both the content and the
		' order.
		Return String.Join(",", l.Select(Function(p) p.Name))
	End Function

	<Fact>
	Public Sub UniqueNamedList_KeepsNamesUniqueAndFindsByCurrentName()
		Dim l As New UniqueNamedList(Of Preset)
		For Each n In {"a", "b", "c"}
			Assert.True(l.Add(New Preset(n)))
		Next
		' Adding or inserting a duplicate name returns False and leaves the list as it was; the
		' "A" lookup giving Nothing shows that names are matched case-sensitively.
		Assert.False(l.Add(New Preset("b")))
		Assert.False(l.Insert(New Preset("a"), 0))
		Assert.Equal("a,b,c", Names(l))
		Assert.Null(l("x"))
		Assert.Null(l("A"))

		' Renaming an item in place changes lookup at once: the old name finds nothing and the new
		' name finds the same object at index 2, so lookup uses each item's current Name.
		l("c").Name = "z"
		Assert.Null(l("c"))
		Assert.Same(l(2), l("z"))

		' A move as the settings tree does it: remove by name, insert at the new index.
		Dim p = l("z")
		' After removing z from index 2, the list is a,b; inserting z at index 1 gives a,z,b.
		Assert.True(l.Remove(p.Name))
		Assert.True(l.Insert(p, 1))
		Assert.Equal("a,z,b", Names(l))
		' Removing a name that is not present returns False, and the count stays at 3.
		Assert.False(l.Remove("c"))
		Assert.Equal(3, l.Count)
	End Sub

	<Fact>
	Public Sub NestedProtectedSerializable_RoundTrips()
		Dim xml = IO.Path.GetTempFileName()
		Dim inner As New Holder(Of Payload)(New Payload(New ZipSetting(9)))
		inner.Data.Flags(DayOfWeek.Monday) = True
		' Friday maps to a Nothing Boolean?, so after reading the dictionary still holds 2 keys,
		' and Friday has no value.
		inner.Data.Flags(DayOfWeek.Friday) = Nothing
		inner.Data.Presets.Add(New Preset("first"))
		inner.Data.Presets.Add(New Preset("second"))
		' Empty carries a holder with no payload, and NoSizes is never filled, so the test also
		' covers the empty cases through a nested export.
		Dim outer As New Holder(Of OuterData)(New OuterData With {.Title = "t", .Inner = inner, .Empty = New Holder(Of Payload)})
		outer.Data.Sizes.Items(3) = New Drawing.Size(800, 600)
		outer.Export(xml)

		Dim back As New Holder(Of OuterData)
		back.Import(xml)
		File.Delete(xml)
		Assert.Equal("t", back.Data.Title)
		Assert.Null(back.Data.Empty.Data)
		Assert.Equal(New Drawing.Size(800, 600), back.Data.Sizes.Items(3))
		Assert.Equal(1, back.Data.Sizes.Items.Count)
		Assert.Empty(back.Data.NoSizes.Items)
		Dim p = back.Data.Inner.Data
		Assert.Equal(2, p.Flags.Count)
		Assert.True(p.Flags(DayOfWeek.Monday))
		Assert.False(p.Flags(DayOfWeek.Friday).HasValue)
		Assert.Equal("first,second", Names(p.Presets))
		' Setting is declared as the abstract base type, yet the concrete ZipSetting with Level 9
		' must come back.
		Assert.Equal(9, Assert.IsType(Of ZipSetting)(p.Setting).Level)
	End Sub

	<Fact>
	Public Sub MissingOrBrokenFile_RaisesItsOwnErrorAndKeepsPayload()
		Dim h As New Holder(Of OuterData)(New OuterData With {.Title = "kept"})
		Dim missing = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml")
		' A missing file surfaces as the framework's FileNotFoundException rather than
		' SerializeException.
		Assert.Throws(Of FileNotFoundException)(Sub() h.Import(missing))

		Dim broken = IO.Path.GetTempFileName()
		' The XML is cut off after an open tag; the failed Import must raise some error other than
		' SerializeException and leave the earlier payload in place.
		File.WriteAllText(broken, "<SerializationTests.OuterData><Title>")
		Dim ex = Record.Exception(Sub() h.Import(broken))
		File.Delete(broken)
		Assert.NotNull(ex)
		Assert.IsNotType(Of ProtectedSerializable.SerializeException)(ex)
		Assert.Equal("kept", h.Data.Title)
	End Sub

	<Fact>
	Public Sub TypeTheSerializerCannotHandle_RaisesSerializeExceptionAndLeavesFile()
		Dim xml = IO.Path.GetTempFileName()
		File.WriteAllText(xml, "<old/>")
		Dim h As New Holder(Of NoContract)(New NoContract(1))
		' NoContract has no parameterless constructor, so Export must raise SerializeException and
		' leave the file's old content untouched; Import raises the same exception, and Data keeps
		' the value 1.
		Assert.Throws(Of ProtectedSerializable.SerializeException)(Sub() h.Export(xml))
		Assert.Equal("<old/>", File.ReadAllText(xml))
		Assert.Throws(Of ProtectedSerializable.SerializeException)(Sub() h.Import(xml))
		File.Delete(xml)
		Assert.Equal(1, h.Data.Value)
	End Sub

End Class
