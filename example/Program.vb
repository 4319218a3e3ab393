Module Program
	Sub Main()
		' Seek to row 10 of order 2, and split the position again.
		Dim position As Integer = Utils.MakeMusicPos(2, 10)
		Console.WriteLine("MakeMusicPos(2, 10) = &H{0:X8}", position)
		Console.WriteLine("order = LowWord = {0}, row = HighWord without its top bit = {1}", Utils.LowWord(position), Utils.HighWord(position) And &H7FFF)
		Console.WriteLine("MakeLong(-1, 2) = &H{0:X}, MakeLong64(-1, 1) = &H{1:X}", Utils.MakeLong(-1, 2), Utils.MakeLong64(-1, 1))

		' A native string and a native list of strings ending with an empty one.
		Dim name As IntPtr = Marshal.StringToHGlobalAnsi("song.mod")
		Dim list As IntPtr = Marshal.StringToHGlobalAnsi("intro" & vbNullChar & "chorus" & vbNullChar)
		Console.WriteLine("IntPtrAsStringAnsi = {0}", Utils.IntPtrAsStringAnsi(name))
		Console.WriteLine("IntPtrToArrayNullTermAnsi = {0}", String.Join(", ", Utils.IntPtrToArrayNullTermAnsi(list)))
		Marshal.FreeHGlobal(name)
		Marshal.FreeHGlobal(list)

		' An error number received from the player, named.
		Dim errorNumber As Integer = 8
		Console.WriteLine("Error {0} = {1}", errorNumber, CType(errorNumber, BASSErrorCode))
		Console.WriteLine("Version = {0}", Utils.GetVersion())
	End Sub
End Module
