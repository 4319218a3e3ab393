Namespace Un4seen.BassMOD
	''' <summary>
	''' Active status types, returned by <see cref="BASSMOD.BASS_ChannelIsActive"></see>
	''' </summary>
	Public Enum BASSActive
		''' <summary>
		''' The values skip 2 and paused is 3, so don't use them as a dense index.
		''' </summary>
		BASS_ACTIVE_STOPPED = 0
		BASS_ACTIVE_PLAYING = 1
		BASS_ACTIVE_PAUSED = 3
	End Enum
End Namespace
