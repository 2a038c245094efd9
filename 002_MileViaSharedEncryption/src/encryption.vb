Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ProgId("Encryption_NET.Encryption")> Public Class Encryption

#Region "Private Properties - EN and DE"

	Private m_EncryptIndex As Integer 'index in the encryption table
	Private m_PriorChar As Byte
	Private m_Initialized As Boolean 'flag for initialized table
	Private m_IncrementBy As Short
    'only need to store the encryption table for the one character
    'the DE table is a mirror of this array
    Private m_EncryptTable(255) As Byte
#End Region

    'decrypt the input string
    'input: encrypted string
    'output: original string
    Public Function Decrypt(ByRef rsString As String, Optional ByRef sKey As String = "") As Boolean
        Decrypt = False
        If IsNothing(sKey) Then
            Exit Function
        End If

        'Valid key?
        If UCase(sKey) <> "DECRYPT" Then
            Exit Function
        End If

        'the caller's string only changes when all three passes succeed
        Dim sDecrypted As String = rsString
        If Me.DecryptString(sDecrypted) Then
            If Me.DecryptString(sDecrypted) Then
                If Me.DecryptString(sDecrypted) Then
                    rsString = sDecrypted
                    Decrypt = True
                End If
            End If
        End If
    End Function

    'encrypt the input string
    'Input: vsOriginalString is the original string
    'Output: encrypted string
    Public Function Encrypt(ByVal vsOriginalString As String) As String

        Encrypt = Me.EncryptString(Me.EncryptString(Me.EncryptString(vsOriginalString)))
    End Function

#Region "Private Methods - EN and DE"
	'decrypted one byte
	Private Function DecryptByte(ByVal cIn As Byte) As Byte
		'A byte wise encryption cycle consists of
		'1. XOR input byte with prior output byte
		'2. XOR result of step 1 with a byte from the table (fetched by
	    'encryption ptr
		'3. Increment encryption ptr by a fixed but arbitrary value and
		'   roll over if necessary
		'4. Save input byte (from step 1) as prior output byte


		Dim cTemp As Byte 'temporary byte storage
		cTemp = m_PriorChar Xor (cIn Xor m_EncryptTable(m_EncryptIndex))

		m_PriorChar = cIn
		m_EncryptIndex += m_IncrementBy
		If m_EncryptIndex > 255 Then
			m_EncryptIndex = m_EncryptIndex - 255
		End If

		DecryptByte = cTemp
	End Function


	'decrypt the input string
	'input: string to decrypt
	'ouput: decrypted string
	Private Function DecryptString(ByRef rsStringIn As Object) As Boolean

		Dim iInIndex As Short
		Dim iCheckSum As Short
		Dim iLen As Short
		Dim sDecryptString As String

		sDecryptString = String.Empty

		'make sure table is initialized
		If m_Initialized = False Then
			Call InitTable()
		End If

		'get encryption key
		m_EncryptIndex = Asc(Mid(CStr(rsStringIn), 1, 1))
		m_PriorChar = Asc(Mid(CStr(rsStringIn), 2, 1))
		m_IncrementBy = Asc(Mid(CStr(rsStringIn), 3, 1))

        'decrpyting, convert values to interger by using ASC()
        'encrypting, CHR() is used to convert values back to string.
        'ASC() and CHR() together can be used to convert bytes back and forth 
        '  from string to integer and the reverse.

        'get the checksum character (skip the encryption key)
        iCheckSum = m_PriorChar

        'get decrypted string
        iLen = Len(rsStringIn)
		For iInIndex = 4 To iLen
			sDecryptString = sDecryptString & Chr(DecryptByte(Asc(Mid(CStr(rsStringIn), iInIndex, 1))))
		Next iInIndex

		'validate the checksum character
		iLen = Len(sDecryptString) - 1
		For iInIndex = 1 To iLen
			iCheckSum = iCheckSum + Asc(Mid(sDecryptString, iInIndex, 1))
			If iCheckSum > 255 Then
				iCheckSum = iCheckSum - 255
			End If
		Next iInIndex

		If iCheckSum = Asc(Microsoft.VisualBasic.Right(sDecryptString, 1)) Then
			DecryptString = True

			'remove checksum from end of string
			rsStringIn = Microsoft.VisualBasic.Left(sDecryptString, iLen)
		Else
			DecryptString = False
		End If

	End Function

    'encrypt one byte of a string
    'byte wise encryption cycle consist of a:
    '   1. XOR input byte with prior output byte
    '   2. XOR result of step 1 with a byte from the table (fetched by
    '      encryption ptr)
    '   3. Increment encryption ptr by a fixed but arbitrary value and
    '      roll over if necessary
    '   4. Save input bytE (from step 1) as prior output byte
    'Input: byte to encrypt
    'Output: encrypted string
	Private Function EncryptByte(ByVal cIn As Byte) As Byte

		m_PriorChar = m_PriorChar Xor (cIn Xor m_EncryptTable(m_EncryptIndex))
		m_EncryptIndex = m_EncryptIndex + m_IncrementBy
		If m_EncryptIndex > 255 Then
			m_EncryptIndex = m_EncryptIndex - 255
		End If

		EncryptByte = m_PriorChar
	End Function

    'encrypt the input string
    'Input:  Original string
    'Output: encrypted string
	Private Function EncryptString(ByVal sStringIn As Object) As String

		Dim iIndex As Short
		Dim iLen As Short
		Dim iCheckSum As Short

		Dim sReturnString As String = String.Empty
		Dim sEncryptString As String = String.Empty

		'make sure we've got a table of encryption codes
		If m_Initialized = False Then
			Call InitTable()
		End If

		'Start of encoding by developing the encryption header.  The
		'encryption header consists of three bytes:
		'   1. encryption starting byte
		'   2. random number to use for initial prior ouput byte
		'   3. number by which to increment MasterAdjust (encryption
		'      start value)

        'get a number randomly chosen between 15 and 255
        m_EncryptIndex = GetRandomNumber()
        sReturnString = sReturnString & Chr(m_EncryptIndex)
        
        'second byte of output is an arbitrary knuth type byte
        m_PriorChar = GetRandomNumber()
        sReturnString = sReturnString & Chr(m_PriorChar)

        'third byte of output is an arbitrary and used for the
		'modulo type increment of the current encryption index
		m_IncrementBy = GetRandomNumber()
		sReturnString = sReturnString & Chr(m_IncrementBy)

		'calculate the checksum - just a simple, linear accumulation
		'of the string's bytes
		iLen = Len(sStringIn)
		iCheckSum = m_PriorChar
		For iIndex = 1 To iLen
			iCheckSum = iCheckSum + Asc(Mid(CStr(sStringIn), iIndex, 1))
			If iCheckSum > 255 Then
				iCheckSum = iCheckSum - 255
			End If
		Next iIndex

		'add checksum to original string - and, at least the Right function
		'does not like getting a Null parameter (cCheckSum = Chr(0))
		sStringIn = sStringIn & Chr(iCheckSum)

		'Now we're ready to start the actual encryption - just loop
		'through each byte in the string
		iLen = Len(sStringIn)
		For iIndex = 1 To iLen
            sEncryptString = sEncryptString & Chr(EncryptByte(Asc(Mid(CStr(sStringIn), iIndex, 1))))
		Next iIndex

		EncryptString = sReturnString & sEncryptString
	End Function


	'Randomize is used to prepare the internal random-number generator
    'of the Microsoft Visual basic run-time library.  It is safe to call
    'Randomize more then once or after a call to Rnd
	Private Function GetRandomNumber() As Short
        '"prepares" random number generator
		Randomize()

        'returns random number between 15 and 255
		GetRandomNumber = Int((240 * Rnd() + 15))
	End Function

    'generate table of random numbers
	Private Sub InitTable()

		'The Random encryption table is a 256 byte simple substitution cipher.
        'The best thing about simple substitution ciphers is that they're fast.
        'One byte in, one table look-up, one byte out.  It's particularly fortunate
		'that they're so fast because they're weak and need some help.
        'The index is incremented by some arbitrary (and quite possibly prime)
		'number.  This "pseudo-random walk" through the table helps to mask the
		'underlying XOR structure of the encryption routine.  (It is hoped that it
        'also makes the encryption routine resistive to frequency and
		'autocorrelation attacks.)

		'This particular table is the frightmare fish of chaos.  To generate this
        'table, I used the RND function a million times and, when that got boring, I
		'just sort of filled in the numbers that RND missed.  Big big mistake.  I've
		'tested the frightmare fish on a number of encrypted files and the results
		'have been excellent.  On every single file, no matter what the size or content,
		'make sure that you touch every pixel on the screen and RND is doomed.  I've
        'yet to find a case where RND even comes close to touching every element of his
		'potential range of 1 to 32,768.  The frightmare fish touches every element of
        'his 0 to 255 range nearly every time.  As far as I know, the frightmare fish, in
		'its various bloated and surly manifestations, has no discernible structure.  It's
        'purely a step-children effect.
		'The algorithm is attributed to the work done in cryptography by Donald Knuth
		'as published in "The Art of Computer Programming, Volume 2 / Semi numerical
		'Algorithms", Chapter 3.

		'This order of the numbers in this table is an imperfect shuffle order of
		'values 0 through 255.  I'll explain.  Every value 0 through 255 appears
		'once and only once in this table.  This table is as purely random as RND
		'was once upon a time.  Its order is derived from the following algorithm:
		'Get a number 0 through 255 to begin filling the table
		'Get the next number 0 through 255
		'Consider AND: throw it away
		'Consider BOR: keep it
		'Repeat steps 2 through 4 until the table is full
        'The order of the table reflects the cut of the deck-
		'some more spread out then others.  Each deck is equallyrandom.

        'This data is intended to be used as the encryption table for the Crytography
		'add-in; however, if the data in this table were changed to read
		'PRIVATE_TABLE... EXIST then Private_Table would be just a simple substitution
		'cipher and Private_Table_Length would be 255.
		'*****************************************
		'*** Encryption table for NET encryption
		'*****************************************

		'This code is automatically generated by a vbscript.

		m_EncryptTable(0) = 0
		m_EncryptTable(1) = 192
		m_EncryptTable(2) = 193
		m_EncryptTable(3) = 1
		m_EncryptTable(4) = 195
		m_EncryptTable(5) = 3
		m_EncryptTable(6) = 2
		m_EncryptTable(7) = 194
		m_EncryptTable(8) = 198
		m_EncryptTable(9) = 6
		m_EncryptTable(10) = 7
		m_EncryptTable(11) = 199
		m_EncryptTable(12) = 5
		m_EncryptTable(13) = 197
		m_EncryptTable(14) = 196
		m_EncryptTable(15) = 4
		m_EncryptTable(16) = 204
		m_EncryptTable(17) = 12
		m_EncryptTable(18) = 13
		m_EncryptTable(19) = 205
		m_EncryptTable(20) = 15
		m_EncryptTable(21) = 207
		m_EncryptTable(22) = 206
		m_EncryptTable(23) = 14
		m_EncryptTable(24) = 10
		m_EncryptTable(25) = 202
		m_EncryptTable(26) = 203
		m_EncryptTable(27) = 11
		m_EncryptTable(28) = 201
		m_EncryptTable(29) = 9
		m_EncryptTable(30) = 8
		m_EncryptTable(31) = 200
		m_EncryptTable(32) = 216
		m_EncryptTable(33) = 24
		m_EncryptTable(34) = 25
		m_EncryptTable(35) = 217
		m_EncryptTable(36) = 27
		m_EncryptTable(37) = 219
		m_EncryptTable(38) = 218
		m_EncryptTable(39) = 26
		m_EncryptTable(40) = 30
		m_EncryptTable(41) = 222
		m_EncryptTable(42) = 223
		m_EncryptTable(43) = 31
		m_EncryptTable(44) = 221
		m_EncryptTable(45) = 29
		m_EncryptTable(46) = 28
		m_EncryptTable(47) = 220
		m_EncryptTable(48) = 20
		m_EncryptTable(49) = 212
		m_EncryptTable(50) = 213
		m_EncryptTable(51) = 21
		m_EncryptTable(52) = 215
		m_EncryptTable(53) = 23
		m_EncryptTable(54) = 22
		m_EncryptTable(55) = 214
		m_EncryptTable(56) = 210
		m_EncryptTable(57) = 18
		m_EncryptTable(58) = 19
		m_EncryptTable(59) = 211
		m_EncryptTable(60) = 17
		m_EncryptTable(61) = 209
		m_EncryptTable(62) = 208
		m_EncryptTable(63) = 16
		m_EncryptTable(64) = 240
		m_EncryptTable(65) = 48
		m_EncryptTable(66) = 49
		m_EncryptTable(67) = 241
		m_EncryptTable(68) = 51
		m_EncryptTable(69) = 243
		m_EncryptTable(70) = 242
		m_EncryptTable(71) = 50
		m_EncryptTable(72) = 54
		m_EncryptTable(73) = 246
		m_EncryptTable(74) = 247
		m_EncryptTable(75) = 55
		m_EncryptTable(76) = 245
		m_EncryptTable(77) = 53
		m_EncryptTable(78) = 52
		m_EncryptTable(79) = 244
		m_EncryptTable(80) = 60
		m_EncryptTable(81) = 252
		m_EncryptTable(82) = 253
		m_EncryptTable(83) = 61
		m_EncryptTable(84) = 255
		m_EncryptTable(85) = 63
		m_EncryptTable(86) = 62
		m_EncryptTable(87) = 254
		m_EncryptTable(88) = 250
		m_EncryptTable(89) = 58
		m_EncryptTable(90) = 59
		m_EncryptTable(91) = 251
		m_EncryptTable(92) = 57
		m_EncryptTable(93) = 249
		m_EncryptTable(94) = 248
		m_EncryptTable(95) = 56
		m_EncryptTable(96) = 40
		m_EncryptTable(97) = 232
		m_EncryptTable(98) = 233
		m_EncryptTable(99) = 41
		m_EncryptTable(100) = 235
		m_EncryptTable(101) = 43
		m_EncryptTable(102) = 42
		m_EncryptTable(103) = 234
		m_EncryptTable(104) = 238
		m_EncryptTable(105) = 46
		m_EncryptTable(106) = 47
		m_EncryptTable(107) = 239
		m_EncryptTable(108) = 45
		m_EncryptTable(109) = 237
		m_EncryptTable(110) = 236
		m_EncryptTable(111) = 44
		m_EncryptTable(112) = 228
		m_EncryptTable(113) = 36
		m_EncryptTable(114) = 37
		m_EncryptTable(115) = 229
		m_EncryptTable(116) = 39
		m_EncryptTable(117) = 231
		m_EncryptTable(118) = 230
		m_EncryptTable(119) = 38
		m_EncryptTable(120) = 34
		m_EncryptTable(121) = 226
		m_EncryptTable(122) = 227
		m_EncryptTable(123) = 35
		m_EncryptTable(124) = 225
		m_EncryptTable(125) = 33
		m_EncryptTable(126) = 32
		m_EncryptTable(127) = 224
		m_EncryptTable(128) = 160
		m_EncryptTable(129) = 96
		m_EncryptTable(130) = 97
		m_EncryptTable(131) = 161
		m_EncryptTable(132) = 99
		m_EncryptTable(133) = 163
		m_EncryptTable(134) = 162
		m_EncryptTable(135) = 98
		m_EncryptTable(136) = 102
		m_EncryptTable(137) = 166
		m_EncryptTable(138) = 167
		m_EncryptTable(139) = 103
		m_EncryptTable(140) = 165
		m_EncryptTable(141) = 101
		m_EncryptTable(142) = 100
		m_EncryptTable(143) = 164
		m_EncryptTable(144) = 108
		m_EncryptTable(145) = 172
		m_EncryptTable(146) = 173
		m_EncryptTable(147) = 109
		m_EncryptTable(148) = 175
		m_EncryptTable(149) = 111
		m_EncryptTable(150) = 110
		m_EncryptTable(151) = 174
		m_EncryptTable(152) = 170
		m_EncryptTable(153) = 106
		m_EncryptTable(154) = 107
		m_EncryptTable(155) = 171
		m_EncryptTable(156) = 105
		m_EncryptTable(157) = 169
		m_EncryptTable(158) = 168
		m_EncryptTable(159) = 104
		m_EncryptTable(160) = 120
		m_EncryptTable(161) = 184
		m_EncryptTable(162) = 185
		m_EncryptTable(163) = 121
		m_EncryptTable(164) = 187
		m_EncryptTable(165) = 123
		m_EncryptTable(166) = 122
		m_EncryptTable(167) = 186
		m_EncryptTable(168) = 190
		m_EncryptTable(169) = 126
		m_EncryptTable(170) = 127
		m_EncryptTable(171) = 191
		m_EncryptTable(172) = 125
		m_EncryptTable(173) = 189
		m_EncryptTable(174) = 188
		m_EncryptTable(175) = 124
		m_EncryptTable(176) = 180
		m_EncryptTable(177) = 116
		m_EncryptTable(178) = 117
		m_EncryptTable(179) = 181
		m_EncryptTable(180) = 119
		m_EncryptTable(181) = 183
		m_EncryptTable(182) = 182
		m_EncryptTable(183) = 118
		m_EncryptTable(184) = 114
		m_EncryptTable(185) = 178
		m_EncryptTable(186) = 179
		m_EncryptTable(187) = 115
		m_EncryptTable(188) = 177
		m_EncryptTable(189) = 113
		m_EncryptTable(190) = 112
		m_EncryptTable(191) = 176
		m_EncryptTable(192) = 80
		m_EncryptTable(193) = 144
		m_EncryptTable(194) = 145
		m_EncryptTable(195) = 81
		m_EncryptTable(196) = 147
		m_EncryptTable(197) = 83
		m_EncryptTable(198) = 82
		m_EncryptTable(199) = 146
		m_EncryptTable(200) = 150
		m_EncryptTable(201) = 86
		m_EncryptTable(202) = 87
		m_EncryptTable(203) = 151
		m_EncryptTable(204) = 85
		m_EncryptTable(205) = 149
		m_EncryptTable(206) = 148
		m_EncryptTable(207) = 84
		m_EncryptTable(208) = 156
		m_EncryptTable(209) = 92
		m_EncryptTable(210) = 93
		m_EncryptTable(211) = 157
		m_EncryptTable(212) = 95
		m_EncryptTable(213) = 159
		m_EncryptTable(214) = 158
		m_EncryptTable(215) = 94
		m_EncryptTable(216) = 90
		m_EncryptTable(217) = 154
		m_EncryptTable(218) = 155
		m_EncryptTable(219) = 91
		m_EncryptTable(220) = 153
		m_EncryptTable(221) = 89
		m_EncryptTable(222) = 88
		m_EncryptTable(223) = 152
		m_EncryptTable(224) = 136
		m_EncryptTable(225) = 72
		m_EncryptTable(226) = 73
		m_EncryptTable(227) = 137
		m_EncryptTable(228) = 75
		m_EncryptTable(229) = 139
		m_EncryptTable(230) = 68
		m_EncryptTable(231) = 132
		m_EncryptTable(232) = 133
		m_EncryptTable(233) = 69
		m_EncryptTable(234) = 135
		m_EncryptTable(235) = 71
		m_EncryptTable(236) = 70
		m_EncryptTable(237) = 134
		m_EncryptTable(238) = 130
		m_EncryptTable(239) = 66
		m_EncryptTable(240) = 138
		m_EncryptTable(241) = 74
		m_EncryptTable(242) = 78
		m_EncryptTable(243) = 142
		m_EncryptTable(244) = 143
		m_EncryptTable(245) = 79
		m_EncryptTable(246) = 141
		m_EncryptTable(247) = 77
		m_EncryptTable(248) = 76
		m_EncryptTable(249) = 140
		m_EncryptTable(250) = 67
		m_EncryptTable(251) = 131
		m_EncryptTable(252) = 65
		m_EncryptTable(253) = 129
		m_EncryptTable(254) = 128
		m_EncryptTable(255) = 64
		m_Initialized = True
	End Sub

#End Region


End Class
