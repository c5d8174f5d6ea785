Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Logic.SerializableCollections

	''' <summary>
	''' The part of ProtectedSerializable(Of T) that does not depend on the payload: the exception it raises and the
	''' serializer it (and Dictionary) write and read with.
	''' </summary>
	''' <remarks>
	''' The serializer is a DataContractSerializer: &lt;Serializable()&gt; types are written by their fields and read
	''' back without calling a constructor, other classes by their public read/write properties and fields,
	''' IXmlSerializable types by their own ReadXml/WriteXml. A value whose type differs from the declared one is
	''' written with its CLR type name, so no list of known types is needed.
	''' </remarks>
	Public MustInherit Class ProtectedSerializable

		''' <summary>
		''' The payload's type cannot be written or read as it is declared: a fault of the type, not of the file.
		''' A missing or broken file raises the original IO, XML or serialization exception instead.
		''' </summary>
		Public Class SerializeException
			Inherits Exception

			Public Sub New(ByVal message As String, ByVal innerException As Exception)
				MyBase.New(message, innerException)
			End Sub
		End Class

		Friend Sub New()
		End Sub

		''' <summary>A serializer for values declared as t; rootName Nothing names the element after the type.</summary>
		Friend Shared Function CreateSerializer(ByVal t As Type, Optional ByVal rootName As String = Nothing) As DataContractSerializer
			If rootName Is Nothing Then
				Return New DataContractSerializer(t, Nothing, Integer.MaxValue, False, False, Nothing, Resolver)
			End If
			Return New DataContractSerializer(t, rootName, String.Empty, Nothing, Integer.MaxValue, False, False, Nothing, Resolver)
		End Function

		Private Shared ReadOnly Resolver As New TypeNameResolver

		''' <summary>Names a type the serializer does not know by its full name, in the namespace of its assembly.</summary>
		Private NotInheritable Class TypeNameResolver
			Inherits DataContractResolver

			Public Overrides Function TryResolveType(ByVal type As Type, ByVal declaredType As Type, ByVal knownTypeResolver As DataContractResolver, ByRef typeName As XmlDictionaryString, ByRef typeNamespace As XmlDictionaryString) As Boolean
				If knownTypeResolver.TryResolveType(type, declaredType, Nothing, typeName, typeNamespace) Then
					Return True
				End If
				Dim names As New XmlDictionary(2)
				typeName = names.Add(XmlConvert.EncodeLocalName(type.FullName))
				typeNamespace = names.Add(type.Assembly.GetName().Name)
				Return True
			End Function

			Public Overrides Function ResolveName(ByVal typeName As String, ByVal typeNamespace As String, ByVal declaredType As Type, ByVal knownTypeResolver As DataContractResolver) As Type
				Dim t As Type = knownTypeResolver.ResolveName(typeName, typeNamespace, declaredType, Nothing)
				If t IsNot Nothing Then
					Return t
				End If
				For Each a As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
					If a.GetName().Name = typeNamespace Then
						Return a.GetType(XmlConvert.DecodeName(typeName))
					End If
				Next
				Return Nothing
			End Function
		End Class

	End Class

	''' <summary>
	''' An object whose whole state is its protected payload g, saved to and loaded from an XML file. Nested in
	''' another payload it is written inside it (IXmlSerializable), so a tree of them goes to one file.
	''' </summary>
	Public MustInherit Class ProtectedSerializable(Of T)
		Inherits ProtectedSerializable
		Implements IXmlSerializable

		''' <summary>The payload; it may be Nothing, and is written and read back as such.</summary>
		Protected g As T

		''' <summary>
		''' Replaces g with the payload read from the file at Path (a FileSystem.Path or a String: its ToString is
		''' taken). On any failure g is left as it was; a missing or broken file raises the IO, XML or
		''' serialization exception, a payload type the serializer cannot handle a SerializeException.
		''' </summary>
		Protected Sub ImportFromXml(ByVal Path As Object)
			Using stream As IO.Stream = IO.File.OpenRead(Path.ToString), reader As XmlReader = XmlReader.Create(stream)
				Try
					Me.g = DirectCast(CreateSerializer(GetType(T)).ReadObject(reader), T)
				Catch ex As InvalidDataContractException
					Throw New SerializeException(GetType(T).FullName & " cannot be read: " & ex.Message, ex)
				End Try
			End Using
		End Sub

		''' <summary>
		''' Writes g to the file at Path (a FileSystem.Path or a String), replacing it. A payload the serializer cannot
		''' handle raises a SerializeException and leaves the file untouched; IO failures raise their own exception.
		''' </summary>
		Protected Sub ExportToXml(ByVal Path As Object)
			Dim buf As New IO.MemoryStream
			Dim writer As XmlWriter = XmlWriter.Create(buf, New XmlWriterSettings With {.Indent = True})
			Try
				CreateSerializer(GetType(T)).WriteObject(writer, Me.g)
			Catch ex As Exception When TypeOf ex Is InvalidDataContractException OrElse TypeOf ex Is SerializationException
				Throw New SerializeException(GetType(T).FullName & " cannot be written: " & ex.Message, ex)
			End Try
			writer.Close()
			IO.File.WriteAllBytes(Path.ToString, buf.ToArray)
		End Sub

		Public Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
			Return Nothing
		End Function

		''' <summary>Reads the payload element inside this object's element.</summary>
		Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
			reader.ReadStartElement()
			Me.g = DirectCast(CreateSerializer(GetType(T)).ReadObject(reader), T)
			reader.ReadEndElement()
		End Sub

		''' <summary>Writes the payload as one element inside this object's element.</summary>
		Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
			CreateSerializer(GetType(T)).WriteObject(writer, Me.g)
		End Sub

	End Class

End Namespace
