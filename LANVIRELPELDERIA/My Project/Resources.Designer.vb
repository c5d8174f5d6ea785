Namespace My.Resources

	''' <summary>The program's own images (Resources.resx): blank placeholder art.</summary>
	Friend Module Resources

		Private m_ResourceManager As Global.System.Resources.ResourceManager

		Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
			Get
				If m_ResourceManager Is Nothing Then
					m_ResourceManager = New Global.System.Resources.ResourceManager("LANVIREL.PELDERIA.Resources", GetType(Resources).Assembly)
				End If
				Return m_ResourceManager
			End Get
		End Property

		Friend ReadOnly Property boot_image() As System.Drawing.Bitmap
			Get
				Return CType(ResourceManager.GetObject("boot_image"), System.Drawing.Bitmap)
			End Get
		End Property

		Friend ReadOnly Property no_image() As System.Drawing.Bitmap
			Get
				Return CType(ResourceManager.GetObject("no_image"), System.Drawing.Bitmap)
			End Get
		End Property

	End Module

End Namespace
