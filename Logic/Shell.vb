Imports System.Drawing
Imports System.IO

Namespace Logic.Windows.Forms

	''' <summary>Windows shell resources.</summary>
	Public NotInheritable Class Shell

		Private Sub New()
		End Sub

		''' <summary>
		''' The icon at index in a resource library (Nothing: the shell's own). Windows shell icons
		''' cannot be read on this platform, so this returns a blank, fully transparent placeholder
		''' icon of the asked size: 32x32 when large, else 16x16.
		''' </summary>
		Public Shared Function GetIconImageFromDLL(ByVal dllPath As String, ByVal index As Integer, ByVal large As Boolean) As Icon
			Dim size As Integer = If(large, 32, 16)
			Dim maskStride As Integer = ((size + 31) \ 32) * 4
			Dim imageBytes As Integer = 40 + size * size * 4 + maskStride * size
			Using ms As New MemoryStream()
				Using w As New BinaryWriter(ms)
					' ICONDIR: reserved, type 1 (icon), one image.
					w.Write(CShort(0)) : w.Write(CShort(1)) : w.Write(CShort(1))
					' ICONDIRENTRY: width, height, colours, reserved, planes, bit count, size, offset.
					w.Write(CByte(size)) : w.Write(CByte(size)) : w.Write(CByte(0)) : w.Write(CByte(0))
					w.Write(CShort(1)) : w.Write(CShort(32)) : w.Write(imageBytes) : w.Write(6 + 16)
					' BITMAPINFOHEADER; the height counts the colour rows and the mask rows.
					w.Write(40) : w.Write(size) : w.Write(size * 2) : w.Write(CShort(1)) : w.Write(CShort(32))
					w.Write(0) : w.Write(size * size * 4 + maskStride * size) : w.Write(0) : w.Write(0) : w.Write(0) : w.Write(0)
					' Colour rows: every pixel 0 (alpha 0); mask rows: every bit set (transparent).
					w.Write(New Byte(size * size * 4 - 1) {})
					Dim mask(maskStride * size - 1) As Byte
					For i = 0 To mask.Length - 1
						mask(i) = &HFF
					Next
					w.Write(mask)
					w.Flush()
					ms.Position = 0
					Return New Icon(ms)
				End Using
			End Using
		End Function

	End Class

End Namespace
