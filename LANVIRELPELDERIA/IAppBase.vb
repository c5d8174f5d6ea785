''' <summary>A part of the program that works on one <see cref="AppBase"/>.</summary>
Public Interface IAppBase
	Property AppBase As AppBase
End Interface

''' <summary>A panel whose fields can be locked against editing.</summary>
Public Interface IReadOnly
	Property [ReadOnly] As Boolean
End Interface
