Namespace Un4seen.BassMOD
	''' <summary>
	''' Additional flags for Bass.BASS_MusicLoad with Bassmod.NET
	''' </summary>
	<Flags> _
	Public Enum BASSMusic
		''' <summary>
		''' default
		''' </summary>
		BASS_DEFAULT = 0
		''' <summary>
		''' apply Normal ramping
		''' </summary>
		BASS_MUSIC_RAMP = 1
		''' <summary>
		''' apply Sensitive ramping
		''' </summary>
		BASS_MUSIC_RAMPS = 2
		''' <summary>
		''' loop the music
		''' </summary>
		BASS_MUSIC_LOOP = 4
		''' <summary>
		''' force use of FT2's "descending effect A/D" behaviour
		''' </summary>
		BASS_MUSIC_FT2MOD = 16
		''' <summary>
		''' force use of ProTracker/ScreamTracker behaviour
		''' </summary>
		BASS_MUSIC_PT1MOD = 32
		''' <summary>
		''' MOD music: reset channel volume after an instrument number with no volume
		''' </summary>
		BASS_MUSIC_POSRESET = 256
		''' <summary>
		''' MOD music: surround sound
		''' </summary>
		BASS_MUSIC_SURROUND = 512
		''' <summary>
		''' only used when surround && pan are not used together
		''' </summary>
		BASS_MUSIC_SURROUND2 = 1024
		''' <summary>
		''' stop all other handles/channels before playing
		''' </summary>
		BASS_MUSIC_STOPBACK = 2048
		''' <summary>
		''' calculate the maximum channel volume
		''' </summary>
		BASS_MUSIC_CALCLE = 8192
		''' <summary>
		''' don't use interpolation
		''' </summary>
		BASS_MUSIC_NONINTER = 16384
		''' <summary>
		''' don't load samples
		''' </summary>
		BASS_MUSIC_NOSAMPLE = 1048576
		''' <summary>
		''' other flags
		''' </summary>
		BASS_UNICODE = -2147483648
	End Enum
End Namespace
