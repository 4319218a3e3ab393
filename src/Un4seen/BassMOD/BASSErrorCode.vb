Namespace Un4seen.BassMOD
	''' <summary>
	''' The Error Codes returned by <see cref="BASSMOD.BASS_ErrorGetCode"></see>
	''' </summary>
	Public Enum BASSErrorCode
		''' <summary>
		''' The numbers have gaps (4 and 10 to 13 are absent, among others), so cast a received code
		''' directly; an unlisted number still casts but matches no name.
		''' </summary>
		BASS_OK = 0
		BASS_ERROR_MEM = 1
		'/* memory error */
		BASS_ERROR_FILEOPEN = 2
		'/* can't open the file */
		BASS_ERROR_DRIVER = 3
		'/* can't find a free/valid driver */
		BASS_ERROR_HANDLE = 5
		'/* invalid handle */
		BASS_ERROR_FORMAT = 6
		'/* unsupported sample format */
		BASS_ERROR_POSITION = 7
		'/* invalid position */
		BASS_ERROR_INIT = 8
		'/* BASS_Init has not been successfully called */
		BASS_ERROR_START = 9
		'/* BASS_Start has not been successfully called */
		BASS_ERROR_ALREADY = 14
		'/* already initialized/paused/whatever */
		BASS_ERROR_ILLTYPE = 19
		'/* an illegal type was specified */
		BASS_ERROR_ILLPARAM = 20
		'/* an illegal parameter was specified */
		BASS_ERROR_DEVICE = 23
		'/* illegal device number */
		BASS_ERROR_NOPLAY = 24
		'/* not playing */
		BASS_ERROR_NOMUSIC = 28
		'/* no MOD music has been loaded */
		BASS_ERROR_NOSZNC = 30
		BASS_ERROR_EMPTY = 31
		BASS_ERROR_NOTAVAIL = 37
		'/* requested data/action is not available */
		BASS_ERROR_DECODE = 38
		'/* the channel is a "decoding channel" */
		BASS_ERROR_FILEFORM = 41
		'/* unsupported file/image format */
	End Enum
End Namespace
