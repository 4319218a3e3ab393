Namespace Un4seen.BassMOD
	''' <summary>
	''' Initialization flags, passed to <see cref="BASSMOD.BASS_Init"></see>
	''' </summary>
	<Flags> _
	Public Enum BASSInit
		''' <summary>
		''' default = 16-bit, stereo
		''' </summary>
		BASS_DEVICE_DEFAULT = 0
		''' <summary>
		''' 8 bit
		''' </summary>
		BASS_DEVICE_8BITS = 1
		''' <summary>
		''' mono
		''' </summary>
		BASS_DEVICE_MONO = 2
		''' <summary>
		''' don't use BASS' timer
		''' </summary>
		BASS_DEVICE_NOSYNC = 16
	End Enum
End Namespace
