Option Explicit

Module Mod_CRC32
	'Routines should work as long as parameters are converted in and parsed correctly.

	'START OF CODE
	'Retrieve valued from Registry or developer assigned
	Private Const CRCKey As Integer = -306674912

	'-----------------------------------------------------------------
	'If you want to hard code a crc value do it here and remove
	'call to INITCRC to save precessing time.
	Public CRC32Table(0 To 255) As Integer

	Private lastCRC_Key As Integer
	'________________________
	'Set CRC Key for use
	Public Function InitCrc32() As Integer
		On Error Resume Next
		Dim i As Integer
		Dim j As Integer
		Dim nTemp As Integer
		Dim nTemp2 As Integer

		'Initialize with Const.
		nTemp2 = CRCKey
		' The register always starts at all ones. The table is built only on the first call,
		' because lastCRC_Key starts at zero and is then set to CRCKey.
		InitCrc32 = &HFFFFFFFF

		If (lastCRC_Key <> nTemp2) Then
			' we aren't using const here can change key
			'`used for flexibility and called by another
			'routine for the system.
			For i = 0 To &HFF
				nTemp = i
				For j = 8 To 1 Step -1
					' Unsigned right shift by one bit: clearing bit 0 makes \ 2 exact, and the
					' mask drops the copied sign bit, so &HFFFFFFFF gives &H7FFFFFFF.
					nTemp2 = nTemp And &HFFFFFFFE
					nTemp2 = nTemp2 \ 2
					'Remove sign bit
					nTemp2 = nTemp2 And &H7FFFFFFF
					If (nTemp And 1) <> 0 Then
						nTemp = nTemp2 Xor CRCKey
					Else
						nTemp = nTemp2
					End If
					Throttle.Loop_Throttle(Throttle.THROTTLE_ENUM.THROTTLE_LOWEST)
				Next j
				CRC32Table(i) = nTemp
			Next i
			lastCRC_Key = CRCKey
		End If

		'It updates the current CRC with each
		'byte added in
	End Function

	Public Function AddCrc32(ByVal Item As String, ByVal crc32 As Integer) As Integer
		On Error Resume Next
		Dim bytChar As Byte
		Dim k As Integer
		Dim nIdx As Integer
		Dim nTemp As Integer
		Dim lookupValue As Integer

		For k = 1 To Len(Item)
			' Needs CRC32Table already filled by InitCrc32, as GenerateCRC32 does.
			bytChar = CByte(Asc(Mid(Item, k, 1)))
			' Same unsigned shift, by 8 bits: crc32 = &HFFFFFFFF gives nTemp = &HFFFFFF.
			nTemp = crc32 And &HFFFFFF00
			nTemp = nTemp \ &H100
			'Remove sign bit
			nTemp = nTemp And &HFFFFFF
			nIdx = crc32 And &HFF
			nIdx = nIdx Xor bytChar
			lookupValue = CRC32Table(nIdx)
			crc32 = nTemp Xor lookupValue
			Throttle.Loop_Throttle(Throttle.THROTTLE_ENUM.THROTTLE_LOWEST)
		Next
		AddCrc32 = crc32
	End Function

	Public Function GetCrc32(ByVal crc32 As Integer) As Integer
		On Error Resume Next
		'Logically Flip value of each bit in value
		GetCrc32 = crc32 Xor &HFFFFFFFF
	End Function

	'Enter text you wish a crc32 for.
	Function GenerateCRC32(ByVal str As String) As Integer
		Dim crc32 As Integer
		crc32 = InitCrc32
		crc32 = AddCrc32(str, crc32)
		GenerateCRC32 = GetCrc32(crc32)
	End Function
End Module
'END OF CODE
