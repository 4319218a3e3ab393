Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Un4seen.BassMOD
	''' <summary>
	''' Some utils for 16-bit and 32-bit usage and some string functions.
	''' </summary>
	Public Class Utils
#Region "16-bit/32-bit Utilities"
		''' <summary>
		''' Private so the class can't be instantiated; every member is Shared and is called as
		''' Utils.Member.
		''' </summary>
		Private Sub New()
		End Sub

		''' <summary>
		''' Make a 32-bit value
		''' </summary>
		''' <param name="lowWord">Low part</param>
		''' <param name="highWord">High part</param>
		Public Shared Function MakeLong(lowWord As Short, highWord As Short) As Integer
			' VB evaluates And before Or, so only the low word is masked. A negative Short
			' sign-extends to &HFFFFFFFF, and the mask trims it to &HFFFF so it can't overwrite
			' the high half. Example: MakeLong(-1, 2) gives &H2FFFF.
			Return ((CInt(highWord) << 16) Or lowWord And 65535)
		End Function

		''' <summary>
		''' Make a 32-bit value
		''' </summary>
		''' <param name="lowWord">Low part</param>
		''' <param name="highWord">High part</param>
		Public Shared Function MakeLong(lowWord As Integer, highWord As Integer) As Integer
			' Bits above 16 in highWord fall off the shift, and lowWord is cut to 16 bits, so
			' MakeLong(2, 10) gives &HA0002.
			Return ((highWord << 16) Or lowWord And 65535)
		End Function

		''' <summary>
		''' Make a 64-bit value
		''' </summary>
		''' <param name="lowWord">Low part</param>
		''' <param name="highWord">High part</param>
		Public Shared Function MakeLong64(lowWord As Integer, highWord As Integer) As Long
			' The Long mask keeps a sign-extended negative lowWord out of the upper 32 bits, so
			' MakeLong64(-1, 1) gives &H1FFFFFFFF.
			Return ((CLng(highWord) << 32) Or lowWord And 4294967295L)
		End Function

		''' <summary>
		''' Make a 64-bit value
		''' </summary>
		''' <param name="lowWord">Low part</param>
		''' <param name="highWord">High part</param>
		Public Shared Function MakeLong64(lowWord As Long, highWord As Long) As Long
			' The upper 32 bits of highWord are lost in the shift, and lowWord keeps only its
			' lower 32 bits.
			Return ((highWord << 32) Or lowWord And 4294967295L)
		End Function

		''' <summary>
		''' Retrieve the high-order word of the given 32-bit value
		''' </summary>
		''' <param name="dWord">32-bit value to be calculated</param>
		''' <returns>high-order word</returns>
		Public Shared Function HighWord(dWord As Integer) As Short
			' The shift runs before And. The arithmetic shift copies the sign bit downward, and
			' the mask clears those copies; for &HA0002 this gives 10.
			Return CShort(dWord >> 16 And 65535)
		End Function

		''' <summary>
		''' Retrieve the high-order word of the given 32-bit value
		''' </summary>
		''' <param name="dWord">32-bit value to be calculated</param>
		''' <returns>high-order word</returns>
		Public Shared Function HighWord32(dWord As Integer) As Integer
			' Same extraction as HighWord but kept as Integer, so the result is always in 0 to
			' 65535.
			Return (dWord >> 16 And 65535)
		End Function

		''' <summary>
		''' Retrieve the high-order word of the given 64-bit value
		''' </summary>
		''' <param name="qWord">64-bit value to be calculated</param>
		''' <returns>high-order word</returns>
		Public Shared Function HighWord(qWord As Long) As Integer
			' Shift right 32, then mask to 32 bits; for &H1FFFFFFFF the high half is 1.
			Return CInt(qWord >> 32 And 4294967295L)
		End Function

		''' <summary>
		''' Retrieve the low-order word of the given 32-bit value
		''' </summary>
		''' <param name="dWord">32-bit value to be calculated</param>
		''' <returns>low-order word</returns>
		Public Shared Function LowWord(dWord As Integer) As Short
			' Masks to the lower 16 bits before narrowing; for &HA0002 this gives 2.
			Return CShort(dWord And 65535)
		End Function

		''' <summary>
		''' Retrieve the low-order word of the given 32-bit value
		''' </summary>
		''' <param name="dWord">32-bit value to be calculated</param>
		''' <returns>low-order word</returns>
		Public Shared Function LowWord32(dWord As Integer) As Integer
			' Unsigned view of the lower 16 bits, always 0 to 65535.
			Return (dWord And 65535)
		End Function

		''' <summary>
		''' Retrieve the low-order word of the given 64-bit value
		''' </summary>
		''' <param name="qWord">64-bit value to be calculated</param>
		''' <returns>low-order word</returns>
		Public Shared Function LowWord(qWord As Long) As Integer
			' Keeps the lower 32 bits of the 64-bit value; for &H500000007 this gives 7.
			Return CInt(qWord And 4294967295L)
		End Function

		''' <summary>
		''' Calculates the position of a music/mod playback (for usage with  BassMod.BASS_MusicSetPosition function).
		''' You can only seek to order and rows, not ticks, or said in another way, while pattern jumps only work
		''' on rows, a jump to a specific tick position is not possible.
		''' For example, to seek to row 10 in order 2, you can use:
		''' <code>BassMOD.BASS_MODMusicSetPosition(Utils.MakeMusicPos(2, 10));</code>
		''' </summary>
		''' <param name="order">the order (0=first, 1=second,...)</param>
		''' <param name="row">the row (0=first, 1=second,...)</param>
		Public Shared Function MakeMusicPos(order As Integer, row As Integer) As Integer
			' Order goes in the low word and row in the high word, then the top bit is set on the
			' packed value. Order 2, row 10 gives &H800A0002.
			Return &H80000000 Or MakeLong(order, row)
		End Function

		''' <summary>
		''' Get the string from a native ANSI string pointer.
		''' </summary>
		''' <param name="dWord">32-bit value of the native string pointer.</param>
		Public Shared Function IntAsStringAnsi(dWord As Integer) As String
			' Widens the 32-bit value to a pointer; unlike IntPtrAsStringAnsi, there is no zero
			' check before reading.
			' Reads bytes up to the first zero byte and decodes them with the system ANSI code
			' page.
			Return Marshal.PtrToStringAnsi(New IntPtr(dWord))
		End Function

		''' <summary>
		''' Get the string from a native ANSI string pointer.
		''' </summary>
		''' <param name="ansiPtr">native string pointer to be converted.</param>
		Public Shared Function IntPtrAsStringAnsi(ansiPtr As IntPtr) As String
			' A zero pointer yields Nothing without touching memory.
			If ansiPtr <> IntPtr.Zero Then
				Return Marshal.PtrToStringAnsi(ansiPtr)
			End If

			Return Nothing
		End Function

		''' <summary>
		''' Get the string from a native Unicode string pointer.
		''' </summary>
		''' <param name="dWord">32-bit value of the native string pointer.</param>
		Public Shared Function IntAsStringUnicode(dWord As Integer) As String
			' Same as IntAsStringAnsi, but reads UTF-16 characters up to a two-byte zero.
			Return Marshal.PtrToStringUni(New IntPtr(dWord))
		End Function

		''' <summary>
		''' Get the string from a native Unicode string pointer.
		''' </summary>
		''' <param name="unicodePtr">native string pointer to be converted.</param>
		Public Shared Function IntPtrAsStringUnicode(unicodePtr As IntPtr) As String
			If unicodePtr <> IntPtr.Zero Then
				Return Marshal.PtrToStringUni(unicodePtr)
			End If
			Return Nothing
		End Function

		''' <summary>
		''' Convert a unmanaged array pointer with null-terminated strings to a managed string-array.
		''' </summary>
		''' <param name="pointer">unmanaged array pointer containing the null-terminated strings</param>
		Public Shared Function IntPtrToArrayNullTermAnsi(pointer As IntPtr) As String()
			' Walks a block of back-to-back zero-terminated strings that ends with an empty
			' string, which is a double zero. The bytes "ab\0c\0\0" give {"ab", "c"}. A zero
			' pointer, or a block that starts with a zero, gives Nothing, never an empty array.
			If pointer <> IntPtr.Zero Then
				Dim strings As New ArrayList()
				While True
					Dim str As String = Marshal.PtrToStringAnsi(pointer)
					If str.Length = 0 Then
						Exit While
					End If
					strings.Add(str)
					' Steps past the string's bytes and their terminator; the byte count is read
					' from memory, as a multi-byte ANSI code page (UTF-8) has fewer characters
					' than bytes. ToInt64 keeps the arithmetic whole for 64-bit addresses.
					pointer = New IntPtr(pointer.ToInt64() + NullTermByteCount(pointer) + 1)
				End While
				If strings.Count > 0 Then
					Return DirectCast(strings.ToArray(GetType(String)), String())
				End If
				Return Nothing
			End If
			Return Nothing
		End Function

		''' <summary>
		''' Convert a unmanaged array pointer with null-terminated strings containing UTF-8 chars to a managed string-array.
		''' </summary>
		''' <param name="pointer">unmanaged array pointer containing the null-terminated strings</param>
		Public Shared Function IntPtrToArrayNullTermUtf8(pointer As IntPtr) As String()
			' Same walk as the ANSI version, but each string's raw bytes are decoded again as
			' UTF-8.
			If pointer <> IntPtr.Zero Then
				Dim strings As New ArrayList()
				Dim utf As New UTF8Encoding()
				Dim str As String = String.Empty
				While True
					' The ANSI read only tells whether the block has ended; the bytes up to the
					' zero terminator set how many bytes to copy.
					str = Marshal.PtrToStringAnsi(pointer)
					If str.Length = 0 Then
						Exit While
					End If
					Dim length As Integer = NullTermByteCount(pointer)
					Dim bytes As Byte() = New Byte(length - 1) {}
					' The copy must happen before the pointer moves on in the next step.
					Marshal.Copy(pointer, bytes, 0, length)
					pointer = New IntPtr(pointer.ToInt64() + length + 1)
					' Decoding the copied bytes as UTF-8 replaces the ANSI text, turning
					' multi-byte sequences into single characters.
					str = utf.GetString(bytes)
					strings.Add(str)
				End While
				If strings.Count > 0 Then
					Return DirectCast(strings.ToArray(GetType(String)), String())
				End If
				Return Nothing
			End If
			Return Nothing
		End Function

		''' <summary>
		''' Count the bytes of a native zero-terminated string, without its terminator.
		''' </summary>
		Private Shared Function NullTermByteCount(pointer As IntPtr) As Integer
			Dim count As Integer = 0
			While Marshal.ReadByte(pointer, count) <> 0
				count += 1
			End While
			Return count
		End Function

		''' <summary>
		''' Convert a unmanaged array pointer with null-terminated strings to a managed string-array.
		''' </summary>
		''' <param name="pointer">unmanaged array pointer containing the null-terminated strings</param>
		Public Shared Function IntPtrToArrayNullTermUnicode(pointer As IntPtr) As String()
			If pointer <> IntPtr.Zero Then
				Dim strings As New ArrayList()
				While True
					Dim str As String = Marshal.PtrToStringUni(pointer)
					If str.Length = 0 Then
						Exit While
					End If
					strings.Add(str)
					' Advances two bytes per UTF-16 character plus the two-byte terminator, so
					' "ab" moves the pointer 6 bytes.
					pointer = New IntPtr(pointer.ToInt64() + 2 * str.Length + 2)
				End While
				If strings.Count > 0 Then
					Return DirectCast(strings.ToArray(GetType(String)), String())
				End If
				Return Nothing
			End If
			Return Nothing
		End Function

#End Region

#Region "Misc Utilities"
		''' <summary>
		''' get the version f the bassmod.net using assembly versioning
		''' </summary>
		Public Shared Function GetVersion() As Version
			' Read from the assembly that contains this class, so it reports that assembly's
			' version number.
			Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
		End Function

#End Region
	End Class
End Namespace
