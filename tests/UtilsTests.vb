''' <summary>
''' Checks Utils with xUnit: word packing and splitting, the seek position, single native strings,
''' and string lists that end with an empty string in ANSI, UTF-8 and Unicode. Test data is built in
''' unmanaged memory through Native, Marshal's string helpers or a libc mmap page. Each test frees
''' that memory in a Finally block, so a failing assertion doesn't leak it, and no test shares state
''' with another.
''' </summary>
Public Class UtilsTests
	' Anonymous private memory at a hint address below 2 GB, so its address fits the Integer
	' that IntAsStringAnsi and IntAsStringUnicode take.
	Private Declare Function mmap Lib "libc" (addr As IntPtr, length As IntPtr, prot As Integer, flags As Integer, fd As Integer, offset As IntPtr) As IntPtr
	Private Declare Function munmap Lib "libc" (addr As IntPtr, length As IntPtr) As Integer

	''' <summary>
	''' The memory comes from AllocHGlobal, so the caller owns it and must release it with
	''' FreeHGlobal.
	''' </summary>
	Private Shared Function Native(bytes As Byte()) As IntPtr
		Dim pointer As IntPtr = Marshal.AllocHGlobal(bytes.Length)
		Marshal.Copy(bytes, 0, pointer, bytes.Length)
		Return pointer
	End Function

	<Fact>
	Public Sub PacksWordsWithANegativeLowWordMasked()
		' The low word is masked to 16 bits before the high word is shifted in: -1 and 2 give
		' &HFFFF and &H20000, so the result is &H2FFFF.
		Assert.Equal(&H2FFFF, Utils.MakeLong(CShort(-1), CShort(2)))
		Assert.Equal(&HA0002, Utils.MakeLong(2, 10))
		Assert.Equal(&H2FFFF, Utils.MakeLong(-1, 2))
		Assert.Equal(&H1FFFFFFFFL, Utils.MakeLong64(-1, 1))
		Assert.Equal(&H1FFFFFFFFL, Utils.MakeLong64(-1L, 1L))
	End Sub

	<Fact>
	Public Sub SplitsSignedAndUnsignedWords()
		Assert.Equal(CShort(10), Utils.HighWord(&HA0002))
		Assert.Equal(CShort(2), Utils.LowWord(&HA0002))
		' These are the same bits read two ways: the high word &HFFFE is -2 from HighWord but
		' 65534 from HighWord32.
		Assert.Equal(CShort(-2), Utils.HighWord(&HFFFE0001))
		Assert.Equal(CShort(-1), Utils.LowWord(-1))
		Assert.Equal(65534, Utils.HighWord32(&HFFFE0001))
		Assert.Equal(65535, Utils.LowWord32(-1))
		' The Long overloads split at 32 bits, so &H1FFFFFFFE gives 1 and -2.
		Assert.Equal(1, Utils.HighWord(&H1FFFFFFFEL))
		Assert.Equal(-2, Utils.LowWord(&H1FFFFFFFEL))
		Assert.Equal(-1, Utils.HighWord(-1L))
	End Sub

	<Fact>
	Public Sub MakesASeekPosition()
		' Row 10 goes in the high word, order 2 in the low word, and the top bit &H80000000 is set
		' as well.
		Assert.Equal(&H800A0002, Utils.MakeMusicPos(2, 10))
	End Sub

	<Fact>
	Public Sub ReadsOneNativeString()
		Dim ansi As IntPtr = Marshal.StringToHGlobalAnsi("hé")
		Dim unicode As IntPtr = Marshal.StringToHGlobalUni("hé")
		Dim size As New IntPtr(4096)
		Dim low As IntPtr = mmap(New IntPtr(&H10000000), size, 3, &H22, -1, IntPtr.Zero)
		Try
			Assert.Equal("hé", Utils.IntPtrAsStringAnsi(ansi))
			Assert.Equal("hé", Utils.IntPtrAsStringUnicode(unicode))
			' This confirms that the whole page, offset 8 included, fits in a positive Integer
			' before ToInt32 is used.
			Assert.InRange(low.ToInt64(), 1L, Integer.MaxValue - 4096L)
			Marshal.Copy(Encoding.UTF8.GetBytes("ab" & vbNullChar), 0, low, 3)
			Marshal.Copy(Encoding.Unicode.GetBytes("cd" & vbNullChar), 0, low + 8, 6)
			Assert.Equal("ab", Utils.IntAsStringAnsi(low.ToInt32()))
			Assert.Equal("cd", Utils.IntAsStringUnicode(low.ToInt32() + 8))
			' A zero pointer or zero address gives Nothing instead of throwing.
			Assert.Null(Utils.IntPtrAsStringAnsi(IntPtr.Zero))
			Assert.Null(Utils.IntPtrAsStringUnicode(IntPtr.Zero))
			Assert.Null(Utils.IntAsStringAnsi(0))
			Assert.Null(Utils.IntAsStringUnicode(0))
		Finally
			Marshal.FreeHGlobal(ansi)
			Marshal.FreeHGlobal(unicode)
			munmap(low, size)
		End Try
	End Sub

	<Fact>
	Public Sub ReadsANativeStringList()
		' "hé" and "x" in UTF-8, which is also this platform's ANSI, then the empty end.
		Dim utf8 As IntPtr = Native(New Byte() {&H68, &HC3, &HA9, 0, &H78, 0, 0})
		Dim unicode As IntPtr = Native(Encoding.Unicode.GetBytes("ab" & vbNullChar & "c" & vbNullChar & vbNullChar))
		Dim empty As IntPtr = Native(New Byte() {0, 0})
		Try
			Assert.Equal(New String() {"hé", "x"}, Utils.IntPtrToArrayNullTermUtf8(utf8))
			Assert.Equal(New String() {"hé", "x"}, Utils.IntPtrToArrayNullTermAnsi(utf8))
			Assert.Equal(New String() {"ab", "c"}, Utils.IntPtrToArrayNullTermUnicode(unicode))
			' A list whose first string is empty gives Nothing, not an empty array.
			Assert.Null(Utils.IntPtrToArrayNullTermAnsi(empty))
			Assert.Null(Utils.IntPtrToArrayNullTermUtf8(empty))
			Assert.Null(Utils.IntPtrToArrayNullTermUnicode(empty))
			Assert.Null(Utils.IntPtrToArrayNullTermAnsi(IntPtr.Zero))
			Assert.Null(Utils.IntPtrToArrayNullTermUtf8(IntPtr.Zero))
			Assert.Null(Utils.IntPtrToArrayNullTermUnicode(IntPtr.Zero))
		Finally
			Marshal.FreeHGlobal(utf8)
			Marshal.FreeHGlobal(unicode)
			Marshal.FreeHGlobal(empty)
		End Try
	End Sub

	<Fact>
	Public Sub ReportsTheLibraryVersion()
		Assert.Equal(GetType(Utils).Assembly.GetName().Version, Utils.GetVersion())
	End Sub
End Class
