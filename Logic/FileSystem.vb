Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace Logic

	''' <summary>Paths, extensions and file-system helpers.</summary>
	Public Module FileSystem

		Private ReadOnly Separators As Char() = {IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar}

		''' <summary>The path without trailing separators, unless it is a bare root.</summary>
		Private Function TrimSeparators(ByVal path As String) As String
			If String.IsNullOrEmpty(path) Then Return String.Empty
			Dim trimmed = path.TrimEnd(Separators)
			If trimmed.Length < IO.Path.GetPathRoot(path).Length Then Return path
			Return trimmed
		End Function

		''' <summary>Joins the elements with the directory separator; Nothing elements are left out.</summary>
		Public Function JoinPathElements(ByVal ParamArray elements As String()) As String
			Return IO.Path.Combine(elements.Where(Function(e) e IsNot Nothing).ToArray())
		End Function

		''' <summary>The extension of the path without its dot; empty when there is none.</summary>
		Public Function GetPathExtention(ByVal path As String) As String
			If String.IsNullOrEmpty(path) Then Return String.Empty
			Return IO.Path.GetExtension(TrimSeparators(path)).TrimStart("."c)
		End Function

		''' <summary>The folder holding the path; empty for a root or a bare name.</summary>
		Public Function GetPathParent(ByVal path As String) As String
			If String.IsNullOrEmpty(path) Then Return String.Empty
			Return If(IO.Path.GetDirectoryName(TrimSeparators(path)), String.Empty)
		End Function

		''' <summary>The path with its root (drive or leading separator) removed.</summary>
		Public Function GetPathWithoutRoot(ByVal path As String) As String
			If String.IsNullOrEmpty(path) Then Return String.Empty
			Return path.Substring(IO.Path.GetPathRoot(path).Length)
		End Function

		''' <summary>Deletes the folder and everything in it, when it exists.</summary>
		Public Sub DirectoryDelete(ByVal path As Path)
			If path IsNot Nothing AndAlso path.DirectoryExists Then IO.Directory.Delete(path.ToString, True)
		End Sub

		''' <summary>A byte count for display: bytes below 1 KB, else KB, MB, GB or TB with one decimal.</summary>
		Public Function ByteSizeString(ByVal size As Long) As String
			Dim units = {"KB", "MB", "GB", "TB"}
			If System.Math.Abs(size) < 1024 Then Return String.Format("{0:#,0} B", size)
			Dim value As Double = size
			Dim unit = -1
			Do
				value /= 1024
				unit += 1
			Loop While System.Math.Abs(value) >= 1024 AndAlso unit < units.Length - 1
			Return String.Format("{0:#,0.0} {1}", value, units(unit))
		End Function

		Private SystemIcon As Bitmap

		''' <summary>
		''' The icon shown beside a file. The shell's icons cannot be had under Mono, so this is
		''' always one blank 16x16 transparent bitmap, shared by every caller.
		''' </summary>
		Public Function GetSystemIcon(ByVal path As String) As Bitmap
			If SystemIcon Is Nothing Then SystemIcon = New Bitmap(16, 16, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
			Return SystemIcon
		End Function

#Region "PathBase"
		''' <summary>A path string, compared element by element, ignoring case.</summary>
		<Serializable()>
		Public MustInherit Class PathBase
			Implements IComparable(Of PathBase), IComparable

			Protected m_Path As String = String.Empty

			Private Shared ReadOnly CompareSeparators As Char() = {"\"c, "/"c}

			''' <summary>
			''' Compares two paths element by element (both \ and / separate, ignoring case), so a
			''' folder's entries sort together: "a/b" comes before "a b/c". Nothing sorts first.
			''' </summary>
			Public Shared Function Compare(ByVal x As String, ByVal y As String) As Integer
				If x Is Nothing OrElse y Is Nothing Then Return If(x Is Nothing, 0, 1) - If(y Is Nothing, 0, 1)
				Dim ex = x.Split(CompareSeparators, StringSplitOptions.RemoveEmptyEntries)
				Dim ey = y.Split(CompareSeparators, StringSplitOptions.RemoveEmptyEntries)
				For i = 0 To System.Math.Min(ex.Length, ey.Length) - 1
					Dim c = String.Compare(ex(i), ey(i), StringComparison.OrdinalIgnoreCase)
					If c <> 0 Then Return c
				Next
				Return ex.Length.CompareTo(ey.Length)
			End Function

			Public Function CompareTo(ByVal other As PathBase) As Integer Implements IComparable(Of PathBase).CompareTo
				If other Is Nothing Then Return 1
				Return Compare(m_Path, other.m_Path)
			End Function

			Private Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
				Return CompareTo(TryCast(obj, PathBase))
			End Function

			''' <summary>True for a path, or a path string, that names the same place.</summary>
			Public Overrides Function Equals(ByVal obj As Object) As Boolean
				If TypeOf obj Is String Then Return Compare(m_Path, DirectCast(obj, String)) = 0
				Return Equals(TryCast(obj, PathBase))
			End Function

			Public Overloads Function Equals(ByVal other As PathBase) As Boolean
				Return other IsNot Nothing AndAlso Compare(m_Path, other.m_Path) = 0
			End Function

			Public Overrides Function GetHashCode() As Integer
				Return StringComparer.OrdinalIgnoreCase.GetHashCode(String.Join("/", m_Path.Split(CompareSeparators, StringSplitOptions.RemoveEmptyEntries)))
			End Function

			Public Overrides Function ToString() As String
				Return m_Path
			End Function
		End Class
#End Region

#Region "Path"
		''' <summary>
		''' A path whose parts can be read and replaced in place. Saved to XML as its text.
		''' </summary>
		<Serializable()>
		Public Class Path
			Inherits PathBase
			Implements IXmlSerializable

			Public Sub New()
			End Sub

			Public Sub New(ByVal path As String)
				m_Path = If(path, String.Empty)
			End Sub

			Public Shared Widening Operator CType(ByVal path As String) As Path
				If path Is Nothing Then Return Nothing
				Return New Path(path)
			End Operator

			''' <summary>The last element. Setting it keeps the folder and takes the last element of the value.</summary>
			Public Property Name As Path
				Get
					Return New Path(IO.Path.GetFileName(TrimSeparators(m_Path)))
				End Get
				Set(value As Path)
					m_Path = JoinPathElements(GetPathParent(m_Path), If(value Is Nothing, String.Empty, value.Name.ToString))
				End Set
			End Property

			''' <summary>The last element without its extension. Setting it keeps the folder and the extension.</summary>
			Public Property NameWithoutExtention As Path
				Get
					Return New Path(IO.Path.GetFileNameWithoutExtension(TrimSeparators(m_Path)))
				End Get
				Set(value As Path)
					Dim ext = Extention
					Name = If(value Is Nothing, String.Empty, value.ToString) & If(ext.IsNullOrWhiteSpace, String.Empty, "." & ext.ToString)
				End Set
			End Property

			''' <summary>The extension of the last element. Setting Nothing or an empty one drops it.</summary>
			Public Property Extention As Extention
				Get
					Return New Extention(GetPathExtention(m_Path))
				End Get
				Set(value As Extention)
					Dim ext As String = Nothing
					If value IsNot Nothing AndAlso Not value.IsNullOrWhiteSpace Then ext = value.ToString
					m_Path = IO.Path.ChangeExtension(TrimSeparators(m_Path), ext)
				End Set
			End Property

			''' <summary>The folder holding the path. Setting it moves the last element into the given folder.</summary>
			Public Property Parent As Path
				Get
					Return New Path(GetPathParent(m_Path))
				End Get
				Set(value As Path)
					m_Path = JoinPathElements(If(value Is Nothing, String.Empty, value.ToString), Name.ToString)
				End Set
			End Property

			Public Function HasExtention() As Boolean
				Return Not Extention.IsNullOrWhiteSpace
			End Function

			Public Function FileExists() As Boolean
				Return IO.File.Exists(m_Path)
			End Function

			Public Function DirectoryExists() As Boolean
				Return IO.Directory.Exists(m_Path)
			End Function

			''' <summary>True when a file or a folder is there.</summary>
			Public Function Exists() As Boolean
				Return FileExists() OrElse DirectoryExists()
			End Function

			Public Function IsNullOrWhiteSpace() As Boolean
				Return String.IsNullOrWhiteSpace(m_Path)
			End Function

			''' <summary>True when the path is nothing but a root, such as C:\ or /.</summary>
			Public Function IsRootOnly() As Boolean
				If IsNullOrWhiteSpace() Then Return False
				Dim root = IO.Path.GetPathRoot(m_Path)
				Return root.Length > 0 AndAlso m_Path.TrimEnd(Separators).Length <= root.Length
			End Function

			''' <summary>Deletes the file when it exists.</summary>
			Public Sub DeleteFile()
				If FileExists() Then IO.File.Delete(m_Path)
			End Sub

			''' <summary>Deletes the folder and its contents when it exists.</summary>
			Public Sub DeleteDirectory()
				DirectoryDelete(Me)
			End Sub

			''' <summary>The extension of a path string.</summary>
			Public Shared Function GetExtention(ByVal path As String) As Extention
				Return New Extention(GetPathExtention(path))
			End Function

			''' <summary>The paths whose extension is in the list, in their order.</summary>
			Public Shared Function GetIntersectCollection(ByVal paths As IEnumerable(Of String), ByVal extentions As Extention.Collection) As List(Of String)
				Return paths.Where(Function(p) extentions.Contains(GetExtention(p))).ToList()
			End Function

			Private Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
				Return Nothing
			End Function

			Private Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
				m_Path = reader.ReadElementContentAsString()
			End Sub

			Private Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
				writer.WriteString(m_Path)
			End Sub

			''' <summary>A list of path strings; Contains and Remove match equal paths.</summary>
			<Serializable()>
			Public Class Collection
				Implements IEnumerable(Of String)

				Private ReadOnly Items As New List(Of String)

				Public ReadOnly Property Count As Integer
					Get
						Return Items.Count
					End Get
				End Property

				Public Sub Add(ByVal path As String)
					Items.Add(path)
				End Sub

				''' <summary>Removes the first equal path; False when none is listed.</summary>
				Public Function Remove(ByVal path As String) As Boolean
					Dim i = Items.FindIndex(Function(p) PathBase.Compare(p, path) = 0)
					If i < 0 Then Return False
					Items.RemoveAt(i)
					Return True
				End Function

				Public Function Contains(ByVal path As Path) As Boolean
					Return path IsNot Nothing AndAlso Items.Any(Function(p) path.Equals(p))
				End Function

				Public Function ToArray() As String()
					Return Items.ToArray()
				End Function

				Public Function GetEnumerator() As IEnumerator(Of String) Implements IEnumerable(Of String).GetEnumerator
					Return Items.GetEnumerator()
				End Function

				Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
					Return GetEnumerator()
				End Function
			End Class
		End Class
#End Region

#Region "Extention"
		''' <summary>One file extension without its dot, compared ignoring case.</summary>
		<Serializable()>
		Public Class Extention
			Implements IComparable(Of Extention), IComparable

			Private ReadOnly m_Ext As String

			''' <summary>Leading "*" and "." are dropped, so "*.JPG", ".jpg" and "jpg" are equal.</summary>
			Public Sub New(ByVal ext As String)
				m_Ext = If(ext, String.Empty).Trim().TrimStart("*"c).TrimStart("."c)
			End Sub

			Public Shared Widening Operator CType(ByVal ext As String) As Extention
				If ext Is Nothing Then Return Nothing
				Return New Extention(ext)
			End Operator

			Public Function IsNullOrWhiteSpace() As Boolean
				Return String.IsNullOrWhiteSpace(m_Ext)
			End Function

			Public Function CompareTo(ByVal other As Extention) As Integer Implements IComparable(Of Extention).CompareTo
				If other Is Nothing Then Return 1
				Return String.Compare(m_Ext, other.m_Ext, StringComparison.OrdinalIgnoreCase)
			End Function

			Private Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
				Return CompareTo(TryCast(obj, Extention))
			End Function

			Public Overrides Function Equals(ByVal obj As Object) As Boolean
				Return Equals(TryCast(obj, Extention))
			End Function

			Public Overloads Function Equals(ByVal other As Extention) As Boolean
				Return other IsNot Nothing AndAlso CompareTo(other) = 0
			End Function

			Public Overrides Function GetHashCode() As Integer
				Return StringComparer.OrdinalIgnoreCase.GetHashCode(m_Ext)
			End Function

			Public Overrides Function ToString() As String
				Return m_Ext
			End Function

			''' <summary>
			''' A list of distinct extensions, read from text such as "jpg;png" (";", "," and spaces
			''' separate) and written back as "jpg;png". Saved to XML as that text.
			''' </summary>
			<Serializable()>
			Public Class Collection
				Implements IXmlSerializable

				Private ReadOnly Items As New List(Of Extention)

				Public Sub New()
				End Sub

				Public Sub New(ByVal text As String)
					Parse(text)
				End Sub

				Public Sub New(ByVal extentions As IEnumerable(Of String))
					If extentions Is Nothing Then Return
					For Each ext In extentions
						Add(ext)
					Next
				End Sub

				Public Shared Widening Operator CType(ByVal text As String) As Collection
					Return New Collection(text)
				End Operator

				Private Sub Parse(ByVal text As String)
					If text Is Nothing Then Return
					For Each ext In text.Split({";"c, ","c, " "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
						Add(ext)
					Next
				End Sub

				Public ReadOnly Property Count As Integer
					Get
						Return Items.Count
					End Get
				End Property

				''' <summary>Adds the extension unless it is blank or already listed.</summary>
				Public Sub Add(ByVal ext As Extention)
					If ext Is Nothing OrElse ext.IsNullOrWhiteSpace OrElse Contains(ext) Then Return
					Items.Add(ext)
				End Sub

				Public Function Remove(ByVal ext As Extention) As Boolean
					Return Items.Remove(ext)
				End Function

				''' <summary>Case is ignored, and a leading dot is dropped: Contains(".JPG") finds "jpg".</summary>
				Public Function Contains(ByVal ext As Extention) As Boolean
					Return Items.Contains(ext)
				End Function

				''' <summary>The extensions as strings, or Nothing when the list is empty.</summary>
				Public Function ToArray() As String()
					If Items.Count = 0 Then Return Nothing
					Return Items.Select(Function(e) e.ToString).ToArray()
				End Function

				Public Overrides Function ToString() As String
					Return String.Join(";", Items)
				End Function

				Private Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
					Return Nothing
				End Function

				Private Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
					Items.Clear()
					Parse(reader.ReadElementContentAsString())
				End Sub

				Private Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
					writer.WriteString(ToString())
				End Sub
			End Class
		End Class
#End Region

#Region "LocalLocation"
		''' <summary>The folders of a program.</summary>
		Public Class LocalLocation
			Private ReadOnly m_UserAppDataPath As Path

			''' <param name="assembly">The program.</param>
			''' <param name="name">The folder name under the user's application data; Nothing takes the assembly's name.</param>
			''' <param name="create">Creates the folder when it is missing.</param>
			Public Sub New(ByVal assembly As Reflection.Assembly, ByVal name As String, ByVal create As Boolean)
				If name Is Nothing Then name = assembly.GetName().Name
				m_UserAppDataPath = JoinPathElements(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), name)
				If create AndAlso Not m_UserAppDataPath.DirectoryExists Then IO.Directory.CreateDirectory(m_UserAppDataPath.ToString)
			End Sub

			''' <summary>The program's folder under the user's application data.</summary>
			Public ReadOnly Property UserAppDataPath As Path
				Get
					Return m_UserAppDataPath
				End Get
			End Property
		End Class
#End Region

#Region "ExceptionLog"
		''' <summary>Where the exception log file lies, and its size cap.</summary>
		Public Class ExceptionLog
			Public ReadOnly Property Path As Path
			''' <summary>The size cap in bytes.</summary>
			Public ReadOnly Property MaxSize As Long

			Public Sub New(ByVal path As Path, ByVal maxSize As Long)
				Me.Path = path
				Me.MaxSize = maxSize
			End Sub
		End Class
#End Region

	End Module

End Namespace
