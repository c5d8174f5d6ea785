Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Linq

Namespace Logic

	''' <summary>Image helpers.</summary>
	Public Module Graphics

		''' <summary>
		''' The file extensions of the image formats GDI+ decodes on this machine, lower case with a
		''' leading dot (".bmp", ".jpg", ".png", ...), taken from the installed image decoders.
		''' </summary>
		Public ReadOnly GDIPlusExtentions As String() =
			ImageCodecInfo.GetImageDecoders().
				SelectMany(Function(c) c.FilenameExtension.Split(";"c)).
				Select(Function(x) x.Trim().TrimStart("*"c).ToLowerInvariant()).
				Where(Function(x) x.Length > 1).
				Distinct().ToArray()

		''' <summary>
		''' An image decoded from a stream, kept together with that stream (GDI+ reads from it for
		''' the life of the image). Dispose releases both.
		''' </summary>
		Public Class StreamedImage
			Implements IDisposable

			Private m_Stream As IO.Stream
			Private m_Image As Image

			''' <summary>
			''' Decodes the whole stream from its start, whatever its position. Nothing gives an empty
			''' instance whose Image is Nothing. Data that is no image throws ArgumentException.
			''' </summary>
			Public Sub New(ByVal stream As IO.Stream)
				If stream Is Nothing Then Return
				If stream.CanSeek Then stream.Position = 0
				m_Image = Image.FromStream(stream)
				m_Stream = stream
			End Sub

			''' <summary>The decoded image, or Nothing when the stream could not be decoded.</summary>
			Public Shared Function TryInstance(ByVal stream As IO.Stream) As StreamedImage
				If stream Is Nothing Then Return Nothing
				Try
					Return New StreamedImage(stream)
				Catch ex As ArgumentException
				Catch ex As OutOfMemoryException
				Catch ex As Runtime.InteropServices.ExternalException
				End Try
				Return Nothing
			End Function

			''' <summary>The decoded image; Nothing for an empty instance.</summary>
			Public ReadOnly Property Image As Image
				Get
					Return m_Image
				End Get
			End Property

			Public Sub Dispose() Implements IDisposable.Dispose
				If m_Image IsNot Nothing Then m_Image.Dispose()
				If m_Stream IsNot Nothing Then m_Stream.Dispose()
				m_Image = Nothing
				m_Stream = Nothing
			End Sub

		End Class

	End Module

End Namespace
