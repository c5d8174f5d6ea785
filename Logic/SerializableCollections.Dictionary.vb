Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Logic.SerializableCollections

	''' <summary>
	''' A Generic.Dictionary that can be written to XML and read back (IXmlSerializable), as a member of a
	''' ProtectedSerializable payload or through an owner's ReadXml/WriteXml. Each pair is an Item element holding
	''' a Key and a Value element, written by the serializer of ProtectedSerializable.
	''' </summary>
	Public Class Dictionary(Of TKey, TValue)
		Inherits System.Collections.Generic.Dictionary(Of TKey, TValue)
		Implements IXmlSerializable

		Private Const ItemName As String = "Item"

		Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
			Return Nothing
		End Function

		''' <summary>Adds the pairs found inside the element the reader stands on, and moves past its end.</summary>
		Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
			Dim isEmpty As Boolean = reader.IsEmptyElement
			reader.ReadStartElement()
			If isEmpty Then
				Return
			End If
			Dim keys = ProtectedSerializable.CreateSerializer(GetType(TKey), "Key")
			Dim values = ProtectedSerializable.CreateSerializer(GetType(TValue), "Value")
			Do While reader.MoveToContent() = XmlNodeType.Element
				reader.ReadStartElement(ItemName)
				Dim key = DirectCast(keys.ReadObject(reader), TKey)
				Me.Add(key, DirectCast(values.ReadObject(reader), TValue))
				reader.ReadEndElement()
			Loop
			reader.ReadEndElement()
		End Sub

		''' <summary>Writes every pair inside the element the writer has open.</summary>
		Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
			Dim keys = ProtectedSerializable.CreateSerializer(GetType(TKey), "Key")
			Dim values = ProtectedSerializable.CreateSerializer(GetType(TValue), "Value")
			For Each pair In Me
				writer.WriteStartElement(ItemName)
				keys.WriteObject(writer, pair.Key)
				values.WriteObject(writer, pair.Value)
				writer.WriteEndElement()
			Next
		End Sub

	End Class

End Namespace
