Namespace Trainer
	''' <summary>
	''' Byte-backed button mouse states; None is 0, so an unset field starts as None.
	''' </summary>
	Enum MouseState As Byte
		None = 0
		Over = 1
		Down = 2
		Block = 3
	End Enum
End Namespace
