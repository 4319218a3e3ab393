Namespace Un4seen.BassMOD
	''' <summary>
	''' Call this function when a sync event occurs. It passes three parameters:
	''' the sync handle, the channel that the sync occured in, and the 
	''' user info that was passed to <see cref="BASSMOD.BASS_ChannelSetSync"></see>.
	''' </summary>
	Public Delegate Sub SYNCPROC(handle As Integer, channel As Integer, data As Integer, user As Integer)
End Namespace
