Namespace Logic

	''' <summary>A thing known by its name (the presets of the configuration).</summary>
	Public Interface INamed
		Property Name As String
	End Interface

End Namespace
