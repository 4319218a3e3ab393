Namespace Un4seen.BassMOD
	''' <summary>
	''' Sync types, passed to <see cref="BASSMOD.BASS_ChannelSetSync"></see>
	''' </summary>
	Public Enum BASSSync
		''' <summary>
		''' Music reached position
		''' </summary>
		BASS_SYNC_POS = 0
		''' <summary>
		''' Music reached instrument number
		''' </summary>
		BASS_SYNC_MUSICINST = 1
		''' <summary>
		''' MOD reached end
		''' </summary>
		BASS_SYNC_END = 2
		''' <summary>
		''' MOD VST effect parameter changed
		''' </summary>
		BASS_SYNC_MUSICFX = 3
		''' <summary>
		''' flag: sync only once, else continuously
		''' </summary>
		BASS_SYNC_ONETIME = -2147483648
	End Enum
End Namespace
