Imports ZalsaNo
Namespace Global.baa
<System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto, CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
Partial Friend Class StringTable

    ''' <summary>
    ''' Holds every entry back to back as UTF-8. Each TextN reads only its own slice, given by a
    ''' fixed offset and byte count. It must be assigned before the first call to an accessor whose
    ''' entry is not yet cached. It must be at least 6754 bytes long, because the last slice starts
    ''' at 6749 and spans 5 bytes. Replacing or editing this array after an entry has been decoded
    ''' does not change that entry, since its cached string is returned from then on. Only entries
    ''' not yet decoded see the new bytes.
    ''' </summary>
    Friend Shared Bytes As Byte()
    ''' <summary>
    ''' There is one slot per entry, indexed by the N in TextN, so the array needs at least 453
    ''' elements (0 through 452). A shorter array makes the higher accessors throw
    ''' IndexOutOfRangeException. Every accessor reads its slot before anything else, so this must
    ''' be assigned before the first TextN call; a Nothing array throws NullReferenceException
    ''' there. A slot holding Nothing means the entry has not been decoded yet. Any non-Nothing
    ''' value in a slot is returned as it is, without reading Bytes again, whether this class or
    ''' other code in the assembly put it there.
    ''' </summary>
    Friend Shared Cache As String()

    ''' <summary>
    ''' Decodes one slice, stores it in the given slot, then returns it, so the next call for the
    ''' same entry is served from Cache. The index passed in must be the caller's own slot. A wrong
    ''' index would leave the caller's slot Nothing, so it would decode on every call, and would
    ''' overwrite another entry's slot with the wrong text.
    ''' </summary>
    Private Shared Function Decode(index As Integer, offset As Integer, count As Integer) As String
        ' The count is in bytes, not characters, so the string can be shorter than count whenever
        ' the slice holds multi-byte characters. For example, 9 bytes that hold three 3-byte
        ' characters give a string of length 3. Each slice is decoded on its own, so a slice whose
        ' edge splits a multi-byte sequence gives U+FFFD replacement characters instead of an
        ' exception; that is the default behaviour of Encoding.UTF8. If offset plus count runs
        ' past the end of Bytes, GetString throws ArgumentOutOfRangeException. If Bytes is
        ' Nothing, it throws ArgumentNullException.
        Dim text As String = System.Text.Encoding.UTF8.GetString(Bytes, offset, count)
        ' The slot is written only after a successful decode. A throw on the line above leaves the
        ' slot Nothing, so the next call for that entry tries the decode again.
        Cache(index) = text
        ' The caller gets the same instance that was just stored, so the first caller and all
        ' later callers share one string. Strings are immutable, so no caller can change the table
        ' through it.
        Return text
    End Function

    ''' <summary>
    ''' Text0 is the only entry at offset zero, so its slice begins at the first element of Bytes.
    ''' Even if no other accessor is ever called, this one still needs at least 8 bytes there.
    ''' </summary>
    Public Shared Function Text0() As String
        ' Every accessor has this shape. The binary If evaluates Decode only when the slot is
        ' Nothing, so each entry is decoded once and later calls skip the work, as long as the
        ' slot is not cleared. When two threads make the first call at the same time, both may see
        ' Nothing, both decode and both write the slot. Each thread gets a string with the same
        ' characters, but not always the same instance. Slices are laid out contiguously: this one
        ' covers bytes 0 to 7, and each later offset equals the previous offset plus the previous
        ' count. For example, 0 + 8 = 8 for Text1 and 8 + 9 = 17 for Text2. Changing the byte
        ' length of any entry means shifting the offset of every entry after it.
        Return If(Cache(0), Decode(0, 0, 8))
    End Function
    ''' <summary>
    ''' Text1 is Public, but the enclosing class is Friend, so its reach ends at the assembly and at
    ''' any assemblies that assembly names as friends.
    ''' </summary>
    Public Shared Function Text1() As String
        ' The slot read here and the index handed to Decode are both 1, the N in the name. An
        ' accessor made by copying this line must change both numbers together.
        Return If(Cache(1), Decode(1, 8, 9))
    End Function
    Public Shared Function Text2() As String
        ' 17 + 11 = 28, the offset of Text3. Both entries are 11 bytes, but they read disjoint
        ' ranges, 17 to 27 and 28 to 38.
        Return If(Cache(2), Decode(2, 17, 11))
    End Function
    Public Shared Function Text3() As String
        Return If(Cache(3), Decode(3, 28, 11))
    End Function
    Public Shared Function Text4() As String
        ' 39 + 13 = 52, where Text5 starts.
        Return If(Cache(4), Decode(4, 39, 13))
    End Function
    ''' <summary>
    ''' Text5 and Text6 are both 11 bytes long: 52 + 11 = 63 and 63 + 11 = 74.
    ''' </summary>
    Public Shared Function Text5() As String
        Return If(Cache(5), Decode(5, 52, 11))
    End Function
    Public Shared Function Text6() As String
        Return If(Cache(6), Decode(6, 63, 11))
    End Function
    Public Shared Function Text7() As String
        ' 74 + 13 = 87, the start of the 4-byte Text8.
        Return If(Cache(7), Decode(7, 74, 13))
    End Function
    Public Shared Function Text8() As String
        ' If these four bytes form a single 4-byte UTF-8 sequence, the result is one code point
        ' stored as a surrogate pair, so its Length is 2. Four ASCII bytes give Length 4.
        Return If(Cache(8), Decode(8, 87, 4))
    End Function
    Public Shared Function Text9() As String
        ' 91 + 8 = 99.
        Return If(Cache(9), Decode(9, 91, 8))
    End Function
    Public Shared Function Text10() As String
        ' 99 + 7 = 106. Text11 then takes 8 bytes from 106, which ends at 114.
        Return If(Cache(10), Decode(10, 99, 7))
    End Function
    Public Shared Function Text11() As String
        Return If(Cache(11), Decode(11, 106, 8))
    End Function
    Public Shared Function Text12() As String
        ' 114 + 5 = 119.
        Return If(Cache(12), Decode(12, 114, 5))
    End Function
    Public Shared Function Text13() As String
        ' 119 + 9 = 128.
        Return If(Cache(13), Decode(13, 119, 9))
    End Function
    Public Shared Function Text14() As String
        ' Three bytes can decode to a Length of 1, 2 or 3. One 3-byte sequence gives 1, a 2-byte
        ' sequence plus an ASCII byte gives 2, and three ASCII bytes give 3.
        Return If(Cache(14), Decode(14, 128, 3))
    End Function
    Public Shared Function Text15() As String
        ' 131 + 5 = 136.
        Return If(Cache(15), Decode(15, 131, 5))
    End Function
    Public Shared Function Text16() As String
        ' 136 + 8 = 144.
        Return If(Cache(16), Decode(16, 136, 8))
    End Function
    Public Shared Function Text17() As String
        ' 144 + 10 = 154.
        Return If(Cache(17), Decode(17, 144, 10))
    End Function
    ''' <summary>
    ''' Text18 and Text19 are 8-byte slices next to each other: 154 + 8 = 162 and 162 + 8 = 170.
    ''' </summary>
    Public Shared Function Text18() As String
        Return If(Cache(18), Decode(18, 154, 8))
    End Function
    Public Shared Function Text19() As String
        Return If(Cache(19), Decode(19, 162, 8))
    End Function
    Public Shared Function Text20() As String
        ' 170 + 18 = 188.
        Return If(Cache(20), Decode(20, 170, 18))
    End Function
    Public Shared Function Text21() As String
        ' 188 + 23 = 211.
        Return If(Cache(21), Decode(21, 188, 23))
    End Function
    Public Shared Function Text22() As String
        ' 211 + 14 = 225.
        Return If(Cache(22), Decode(22, 211, 14))
    End Function
    Public Shared Function Text23() As String
        ' 225 + 7 = 232.
        Return If(Cache(23), Decode(23, 225, 7))
    End Function
    Public Shared Function Text24() As String
        ' 232 + 19 = 251.
        Return If(Cache(24), Decode(24, 232, 19))
    End Function
    Public Shared Function Text25() As String
        ' 251 + 24 = 275.
        Return If(Cache(25), Decode(25, 251, 24))
    End Function
    Public Shared Function Text26() As String
        ' 275 + 18 = 293.
        Return If(Cache(26), Decode(26, 275, 18))
    End Function
    Public Shared Function Text27() As String
        ' 293 + 21 = 314.
        Return If(Cache(27), Decode(27, 293, 21))
    End Function
    Public Shared Function Text28() As String
        ' 314 + 5 = 319.
        Return If(Cache(28), Decode(28, 314, 5))
    End Function
    ''' <summary>
    ''' Text29 and Text30 are both 14 bytes: 319 + 14 = 333 and 333 + 14 = 347.
    ''' </summary>
    Public Shared Function Text29() As String
        Return If(Cache(29), Decode(29, 319, 14))
    End Function
    Public Shared Function Text30() As String
        Return If(Cache(30), Decode(30, 333, 14))
    End Function
    Public Shared Function Text31() As String
        ' 347 + 12 = 359.
        Return If(Cache(31), Decode(31, 347, 12))
    End Function
    Public Shared Function Text32() As String
        ' 359 + 26 = 385.
        Return If(Cache(32), Decode(32, 359, 26))
    End Function
    Public Shared Function Text33() As String
        ' 385 + 9 = 394.
        Return If(Cache(33), Decode(33, 385, 9))
    End Function
    Public Shared Function Text34() As String
        ' 394 + 7 = 401.
        Return If(Cache(34), Decode(34, 394, 7))
    End Function
    Public Shared Function Text35() As String
        ' This slice covers bytes 401 and 402. One 2-byte UTF-8 character gives Length 1 and two
        ' ASCII bytes give Length 2. A lead byte of a longer sequence gives a result containing
        ' U+FFFD.
        Return If(Cache(35), Decode(35, 401, 2))
    End Function
    Public Shared Function Text36() As String
        ' 403 + 9 = 412.
        Return If(Cache(36), Decode(36, 403, 9))
    End Function
    Public Shared Function Text37() As String
        ' 412 + 5 = 417.
        Return If(Cache(37), Decode(37, 412, 5))
    End Function
    Public Shared Function Text38() As String
        ' 417 + 10 = 427.
        Return If(Cache(38), Decode(38, 417, 10))
    End Function
    Public Shared Function Text39() As String
        ' 427 + 11 = 438, where a run of five 6-byte entries begins.
        Return If(Cache(39), Decode(39, 427, 11))
    End Function
    ''' <summary>
    ''' Text40 through Text44 are 6-byte slices at 438, 444, 450, 456 and 462. 462 + 6 = 468 is the
    ''' offset of Text45.
    ''' </summary>
    Public Shared Function Text40() As String
        Return If(Cache(40), Decode(40, 438, 6))
    End Function
    Public Shared Function Text41() As String
        Return If(Cache(41), Decode(41, 444, 6))
    End Function
    Public Shared Function Text42() As String
        Return If(Cache(42), Decode(42, 450, 6))
    End Function
    Public Shared Function Text43() As String
        Return If(Cache(43), Decode(43, 456, 6))
    End Function
    Public Shared Function Text44() As String
        Return If(Cache(44), Decode(44, 462, 6))
    End Function
    ''' <summary>
    ''' Text45 to Text48 alternate between 24 and 30 bytes. They start at 468, 492, 522 and 546, and
    ''' the last ends at 546 + 30 = 576.
    ''' </summary>
    Public Shared Function Text45() As String
        Return If(Cache(45), Decode(45, 468, 24))
    End Function
    Public Shared Function Text46() As String
        Return If(Cache(46), Decode(46, 492, 30))
    End Function
    Public Shared Function Text47() As String
        Return If(Cache(47), Decode(47, 522, 24))
    End Function
    Public Shared Function Text48() As String
        Return If(Cache(48), Decode(48, 546, 30))
    End Function
    Public Shared Function Text49() As String
        ' 576 + 16 = 592.
        Return If(Cache(49), Decode(49, 576, 16))
    End Function
    Public Shared Function Text50() As String
        ' 592 + 22 = 614.
        Return If(Cache(50), Decode(50, 592, 22))
    End Function
    Public Shared Function Text51() As String
        ' 614 + 10 = 624.
        Return If(Cache(51), Decode(51, 614, 10))
    End Function
    Public Shared Function Text52() As String
        ' 624 + 3 = 627.
        Return If(Cache(52), Decode(52, 624, 3))
    End Function
    Public Shared Function Text53() As String
        ' 627 + 5 = 632.
        Return If(Cache(53), Decode(53, 627, 5))
    End Function
    Public Shared Function Text54() As String
        ' 632 + 12 = 644.
        Return If(Cache(54), Decode(54, 632, 12))
    End Function
    Public Shared Function Text55() As String
        ' 644 + 7 = 651.
        Return If(Cache(55), Decode(55, 644, 7))
    End Function
    ''' <summary>
    ''' Text56 to Text58 are three 10-byte slices at 651, 661 and 671. 671 + 10 = 681 is where
    ''' Text59 begins.
    ''' </summary>
    Public Shared Function Text56() As String
        Return If(Cache(56), Decode(56, 651, 10))
    End Function
    Public Shared Function Text57() As String
        Return If(Cache(57), Decode(57, 661, 10))
    End Function
    Public Shared Function Text58() As String
        Return If(Cache(58), Decode(58, 671, 10))
    End Function
    Public Shared Function Text59() As String
        ' 681 + 42 = 723 for Text60, whose 45 bytes end at 723 + 45 = 768.
        Return If(Cache(59), Decode(59, 681, 42))
    End Function
    Public Shared Function Text60() As String
        Return If(Cache(60), Decode(60, 723, 45))
    End Function
    Public Shared Function Text61() As String
        ' 768 + 9 = 777.
        Return If(Cache(61), Decode(61, 768, 9))
    End Function
    Public Shared Function Text62() As String
        ' 777 + 18 = 795.
        Return If(Cache(62), Decode(62, 777, 18))
    End Function
    Public Shared Function Text63() As String
        ' 795 + 13 = 808.
        Return If(Cache(63), Decode(63, 795, 13))
    End Function
    ''' <summary>
    ''' Text64 and Text65 are both 7 bytes: 808 + 7 = 815 and 815 + 7 = 822.
    ''' </summary>
    Public Shared Function Text64() As String
        Return If(Cache(64), Decode(64, 808, 7))
    End Function
    Public Shared Function Text65() As String
        Return If(Cache(65), Decode(65, 815, 7))
    End Function
    Public Shared Function Text66() As String
        ' 822 + 20 = 842.
        Return If(Cache(66), Decode(66, 822, 20))
    End Function
    ''' <summary>
    ''' Text67 to Text70 have counts 14, 14, 8 and 20, which total 56, so 842 + 56 = 898. Text71 to
    ''' Text74 repeat the same counts from 898, which gives 898 + 56 = 954.
    ''' </summary>
    Public Shared Function Text67() As String
        Return If(Cache(67), Decode(67, 842, 14))
    End Function
    Public Shared Function Text68() As String
        Return If(Cache(68), Decode(68, 856, 14))
    End Function
    Public Shared Function Text69() As String
        Return If(Cache(69), Decode(69, 870, 8))
    End Function
    Public Shared Function Text70() As String
        Return If(Cache(70), Decode(70, 878, 20))
    End Function
    Public Shared Function Text71() As String
        Return If(Cache(71), Decode(71, 898, 14))
    End Function
    Public Shared Function Text72() As String
        Return If(Cache(72), Decode(72, 912, 14))
    End Function
    Public Shared Function Text73() As String
        Return If(Cache(73), Decode(73, 926, 8))
    End Function
    Public Shared Function Text74() As String
        Return If(Cache(74), Decode(74, 934, 20))
    End Function
    Public Shared Function Text75() As String
        ' 954 + 8 = 962.
        Return If(Cache(75), Decode(75, 954, 8))
    End Function
    Public Shared Function Text76() As String
        ' 962 + 3 = 965.
        Return If(Cache(76), Decode(76, 962, 3))
    End Function
    Public Shared Function Text77() As String
        ' 965 + 6 = 971.
        Return If(Cache(77), Decode(77, 965, 6))
    End Function
    Public Shared Function Text78() As String
        ' 971 + 11 = 982, the offset that Text79 and Text80 both use.
        Return If(Cache(78), Decode(78, 971, 11))
    End Function
    ''' <summary>
    ''' Encoding.GetString accepts an offset equal to the array length when the count is zero. This
    ''' call on its own would therefore work with only 982 bytes in Bytes; the larger minimum comes
    ''' from later entries.
    ''' </summary>
    Public Shared Function Text79() As String
        ' A zero count yields a zero-length string. It is not Nothing, so it is cached like any
        ' other entry and Decode runs only on the first call. Offset 982 is also where Text80
        ' starts; with zero bytes here the two slices do not overlap.
        Return If(Cache(79), Decode(79, 982, 0))
    End Function
    Public Shared Function Text80() As String
        ' Starts at 982, the same offset as Text79, because Text79 spans no bytes. 982 + 9 = 991,
        ' which is where Text81 begins.
        Return If(Cache(80), Decode(80, 982, 9))
    End Function
    Public Shared Function Text81() As String
        ' A one-byte slice decodes to one ordinary character only when that byte is below 0x80.
        ' Any other lone byte is an incomplete UTF-8 sequence and comes back as U+FFFD.
        Return If(Cache(81), Decode(81, 991, 1))
    End Function
    ''' <summary>
    ''' Text81 and Text82 are adjacent one-byte slices at 991 and 992, and 992 + 1 = 993 for Text83.
    ''' </summary>
    Public Shared Function Text82() As String
        Return If(Cache(82), Decode(82, 992, 1))
    End Function
    Public Shared Function Text83() As String
        ' 993 + 11 = 1004.
        Return If(Cache(83), Decode(83, 993, 11))
    End Function
    Public Shared Function Text84() As String
        ' 1004 + 5 = 1009.
        Return If(Cache(84), Decode(84, 1004, 5))
    End Function
    Public Shared Function Text85() As String
        ' 1009 + 4 = 1013.
        Return If(Cache(85), Decode(85, 1009, 4))
    End Function
    ''' <summary>
    ''' Text86 and Text88 are 2-byte slices on either side of the 14-byte Text87. Their offsets run
    ''' 1013, 1015, 1029 and then 1031.
    ''' </summary>
    Public Shared Function Text86() As String
        Return If(Cache(86), Decode(86, 1013, 2))
    End Function
    Public Shared Function Text87() As String
        Return If(Cache(87), Decode(87, 1015, 14))
    End Function
    Public Shared Function Text88() As String
        Return If(Cache(88), Decode(88, 1029, 2))
    End Function
    Public Shared Function Text89() As String
        ' 1031 + 11 = 1042.
        Return If(Cache(89), Decode(89, 1031, 11))
    End Function
    Public Shared Function Text90() As String
        ' 1042 + 34 = 1076.
        Return If(Cache(90), Decode(90, 1042, 34))
    End Function
    Public Shared Function Text91() As String
        ' 1076 + 27 = 1103.
        Return If(Cache(91), Decode(91, 1076, 27))
    End Function
    Public Shared Function Text92() As String
        ' 1103 + 25 = 1128.
        Return If(Cache(92), Decode(92, 1103, 25))
    End Function
    Public Shared Function Text93() As String
        ' 1128 + 10 = 1138.
        Return If(Cache(93), Decode(93, 1128, 10))
    End Function
    Public Shared Function Text94() As String
        ' 1138 + 19 = 1157.
        Return If(Cache(94), Decode(94, 1138, 19))
    End Function
    Public Shared Function Text95() As String
        ' 1157 + 11 = 1168.
        Return If(Cache(95), Decode(95, 1157, 11))
    End Function
    Public Shared Function Text96() As String
        ' 1168 + 17 = 1185.
        Return If(Cache(96), Decode(96, 1168, 17))
    End Function
    Public Shared Function Text97() As String
        ' 1185 + 19 = 1204.
        Return If(Cache(97), Decode(97, 1185, 19))
    End Function
    Public Shared Function Text98() As String
        ' 1204 + 49 = 1253, which leaves room for the single byte of Text99.
        Return If(Cache(98), Decode(98, 1204, 49))
    End Function
    Public Shared Function Text99() As String
        ' 1253 + 1 = 1254.
        Return If(Cache(99), Decode(99, 1253, 1))
    End Function
    Public Shared Function Text100() As String
        ' 1254 + 12 = 1266.
        Return If(Cache(100), Decode(100, 1254, 12))
    End Function
    Public Shared Function Text101() As String
        ' 1266 + 14 = 1280.
        Return If(Cache(101), Decode(101, 1266, 14))
    End Function
    ''' <summary>
    ''' Text102 and Text103 hold one byte each at 1280 and 1281, so Text104 starts at 1282.
    ''' </summary>
    Public Shared Function Text102() As String
        Return If(Cache(102), Decode(102, 1280, 1))
    End Function
    Public Shared Function Text103() As String
        Return If(Cache(103), Decode(103, 1281, 1))
    End Function
    Public Shared Function Text104() As String
        ' 1282 + 6 = 1288.
        Return If(Cache(104), Decode(104, 1282, 6))
    End Function
    Public Shared Function Text105() As String
        ' 1288 + 32 = 1320.
        Return If(Cache(105), Decode(105, 1288, 32))
    End Function
    Public Shared Function Text106() As String
        ' 1320 + 2 = 1322.
        Return If(Cache(106), Decode(106, 1320, 2))
    End Function
    Public Shared Function Text107() As String
        ' 1322 + 26 = 1348.
        Return If(Cache(107), Decode(107, 1322, 26))
    End Function
    Public Shared Function Text108() As String
        ' 1348 + 4 = 1352, the offset of the long Text109 slice.
        Return If(Cache(108), Decode(108, 1348, 4))
    End Function
    Public Shared Function Text109() As String
        ' This is the largest slice. 1352 + 1208 = 2560, the offset where Text110 begins. Caching
        ' matters most here, because an uncached call would allocate and decode the whole
        ' 1208-byte span again.
        Return If(Cache(109), Decode(109, 1352, 1208))
    End Function
    Public Shared Function Text110() As String
        ' 2560 + 7 = 2567.
        Return If(Cache(110), Decode(110, 2560, 7))
    End Function
    Public Shared Function Text111() As String
        ' 2567 + 12 = 2579.
        Return If(Cache(111), Decode(111, 2567, 12))
    End Function
    Public Shared Function Text112() As String
        ' 2579 + 6 = 2585.
        Return If(Cache(112), Decode(112, 2579, 6))
    End Function
    Public Shared Function Text113() As String
        ' 2585 + 7 = 2592.
        Return If(Cache(113), Decode(113, 2585, 7))
    End Function
    Public Shared Function Text114() As String
        ' 2592 + 5 = 2597.
        Return If(Cache(114), Decode(114, 2592, 5))
    End Function
    Public Shared Function Text115() As String
        ' 2597 + 4 = 2601.
        Return If(Cache(115), Decode(115, 2597, 4))
    End Function
    ''' <summary>
    ''' Text116 and Text119 are both 12 bytes, with Text117 (1 byte) and Text118 (4 bytes) between
    ''' them. Their offsets are 2601, 2613, 2614 and 2618, and the run ends at 2630.
    ''' </summary>
    Public Shared Function Text116() As String
        Return If(Cache(116), Decode(116, 2601, 12))
    End Function
    Public Shared Function Text117() As String
        Return If(Cache(117), Decode(117, 2613, 1))
    End Function
    Public Shared Function Text118() As String
        Return If(Cache(118), Decode(118, 2614, 4))
    End Function
    Public Shared Function Text119() As String
        Return If(Cache(119), Decode(119, 2618, 12))
    End Function
    ''' <summary>
    ''' Text120 and Text121 take 5 bytes each: 2630 to 2635, then 2635 to 2640.
    ''' </summary>
    Public Shared Function Text120() As String
        Return If(Cache(120), Decode(120, 2630, 5))
    End Function
    Public Shared Function Text121() As String
        Return If(Cache(121), Decode(121, 2635, 5))
    End Function
    Public Shared Function Text122() As String
        ' 2640 + 4 = 2644.
        Return If(Cache(122), Decode(122, 2640, 4))
    End Function
    Public Shared Function Text123() As String
        ' 2644 + 10 = 2654.
        Return If(Cache(123), Decode(123, 2644, 10))
    End Function
    Public Shared Function Text124() As String
        ' 2654 + 11 = 2665.
        Return If(Cache(124), Decode(124, 2654, 11))
    End Function
    ''' <summary>
    ''' Text125 and Text126 are both 15 bytes: 2665 + 15 = 2680 and 2680 + 15 = 2695.
    ''' </summary>
    Public Shared Function Text125() As String
        Return If(Cache(125), Decode(125, 2665, 15))
    End Function
    Public Shared Function Text126() As String
        Return If(Cache(126), Decode(126, 2680, 15))
    End Function
    Public Shared Function Text127() As String
        ' 2695 + 22 = 2717.
        Return If(Cache(127), Decode(127, 2695, 22))
    End Function
    Public Shared Function Text128() As String
        ' 2717 + 23 = 2740, the first offset of the 7-byte run.
        Return If(Cache(128), Decode(128, 2717, 23))
    End Function
    Public Shared Function Text129() As String
        ' Text129 through Text138 are ten consecutive 7-byte slices whose offsets step by 7, from
        ' 2740 to 2803. Resizing any one of them shifts the rest of the run and every entry after
        ' it; 2803 + 7 = 2810 is where Text139 starts.
        Return If(Cache(129), Decode(129, 2740, 7))
    End Function
    Public Shared Function Text130() As String
        Return If(Cache(130), Decode(130, 2747, 7))
    End Function
    Public Shared Function Text131() As String
        Return If(Cache(131), Decode(131, 2754, 7))
    End Function
    Public Shared Function Text132() As String
        Return If(Cache(132), Decode(132, 2761, 7))
    End Function
    Public Shared Function Text133() As String
        ' Text133 is the fifth entry of that run, so its offset is 2740 + 4 × 7 = 2768.
        Return If(Cache(133), Decode(133, 2768, 7))
    End Function
    Public Shared Function Text134() As String
        Return If(Cache(134), Decode(134, 2775, 7))
    End Function
    Public Shared Function Text135() As String
        Return If(Cache(135), Decode(135, 2782, 7))
    End Function
    Public Shared Function Text136() As String
        Return If(Cache(136), Decode(136, 2789, 7))
    End Function
    Public Shared Function Text137() As String
        Return If(Cache(137), Decode(137, 2796, 7))
    End Function
    Public Shared Function Text138() As String
        Return If(Cache(138), Decode(138, 2803, 7))
    End Function
    Public Shared Function Text139() As String
        ' 2810 + 10 = 2820.
        Return If(Cache(139), Decode(139, 2810, 10))
    End Function
    ''' <summary>
    ''' Text140 to Text143 alternate between 2 and 5 bytes. Their offsets are 2820, 2822, 2827 and
    ''' 2829, and the last ends at 2834.
    ''' </summary>
    Public Shared Function Text140() As String
        Return If(Cache(140), Decode(140, 2820, 2))
    End Function
    Public Shared Function Text141() As String
        Return If(Cache(141), Decode(141, 2822, 5))
    End Function
    Public Shared Function Text142() As String
        Return If(Cache(142), Decode(142, 2827, 2))
    End Function
    Public Shared Function Text143() As String
        Return If(Cache(143), Decode(143, 2829, 5))
    End Function
    Public Shared Function Text144() As String
        ' 2834 + 8 = 2842.
        Return If(Cache(144), Decode(144, 2834, 8))
    End Function
    Public Shared Function Text145() As String
        ' 2842 + 20 = 2862.
        Return If(Cache(145), Decode(145, 2842, 20))
    End Function
    Public Shared Function Text146() As String
        ' 2862 + 14 = 2876.
        Return If(Cache(146), Decode(146, 2862, 14))
    End Function
    ''' <summary>
    ''' Text147 and Text148 take 7 bytes each: 2876 to 2883, then 2883 to 2890.
    ''' </summary>
    Public Shared Function Text147() As String
        Return If(Cache(147), Decode(147, 2876, 7))
    End Function
    Public Shared Function Text148() As String
        Return If(Cache(148), Decode(148, 2883, 7))
    End Function
    Public Shared Function Text149() As String
        ' 2890 + 5 = 2895.
        Return If(Cache(149), Decode(149, 2890, 5))
    End Function
    Public Shared Function Text150() As String
        ' 2895 + 7 = 2902.
        Return If(Cache(150), Decode(150, 2895, 7))
    End Function
    Public Shared Function Text151() As String
        ' 2902 + 8 = 2910.
        Return If(Cache(151), Decode(151, 2902, 8))
    End Function
    Public Shared Function Text152() As String
        ' 2910 + 5 = 2915.
        Return If(Cache(152), Decode(152, 2910, 5))
    End Function
    Public Shared Function Text153() As String
        ' 2915 + 3 = 2918, where Text154 begins.
        Return If(Cache(153), Decode(153, 2915, 3))
    End Function
    Public Shared Function Text154() As String
        ' 2918 + 104 = 3022, the start of Text155. That entry's 139 bytes in turn end at 3022 +
        ' 139 = 3161, where Text156 begins.
        Return If(Cache(154), Decode(154, 2918, 104))
    End Function
    Public Shared Function Text155() As String
        Return If(Cache(155), Decode(155, 3022, 139))
    End Function
    Public Shared Function Text156() As String
        ' 3161 + 5 = 3166.
        Return If(Cache(156), Decode(156, 3161, 5))
    End Function
    Public Shared Function Text157() As String
        ' 3166 + 10 = 3176.
        Return If(Cache(157), Decode(157, 3166, 10))
    End Function
    ''' <summary>
    ''' Text158 to Text163 are 1, 1, 2, 1, 1 and 1 bytes at 3176, 3177, 3178, 3180, 3181 and 3182,
    ''' so Text164 starts at 3183.
    ''' </summary>
    Public Shared Function Text158() As String
        Return If(Cache(158), Decode(158, 3176, 1))
    End Function
    Public Shared Function Text159() As String
        Return If(Cache(159), Decode(159, 3177, 1))
    End Function
    Public Shared Function Text160() As String
        Return If(Cache(160), Decode(160, 3178, 2))
    End Function
    Public Shared Function Text161() As String
        Return If(Cache(161), Decode(161, 3180, 1))
    End Function
    Public Shared Function Text162() As String
        Return If(Cache(162), Decode(162, 3181, 1))
    End Function
    Public Shared Function Text163() As String
        Return If(Cache(163), Decode(163, 3182, 1))
    End Function
    ''' <summary>
    ''' Text164 to Text166 are three 7-byte slices at 3183, 3190 and 3197, ending at 3204.
    ''' </summary>
    Public Shared Function Text164() As String
        Return If(Cache(164), Decode(164, 3183, 7))
    End Function
    Public Shared Function Text165() As String
        Return If(Cache(165), Decode(165, 3190, 7))
    End Function
    Public Shared Function Text166() As String
        Return If(Cache(166), Decode(166, 3197, 7))
    End Function
    Public Shared Function Text167() As String
        ' 3204 + 5 = 3209.
        Return If(Cache(167), Decode(167, 3204, 5))
    End Function
    Public Shared Function Text168() As String
        ' 3209 + 2 = 3211.
        Return If(Cache(168), Decode(168, 3209, 2))
    End Function
    ''' <summary>
    ''' Text169 and Text170 take 6 bytes each: 3211 to 3217, then 3217 to 3223.
    ''' </summary>
    Public Shared Function Text169() As String
        Return If(Cache(169), Decode(169, 3211, 6))
    End Function
    Public Shared Function Text170() As String
        Return If(Cache(170), Decode(170, 3217, 6))
    End Function
    Public Shared Function Text171() As String
        ' 3223 + 5 = 3228.
        Return If(Cache(171), Decode(171, 3223, 5))
    End Function
    Public Shared Function Text172() As String
        ' 3228 + 23 = 3251.
        Return If(Cache(172), Decode(172, 3228, 23))
    End Function
    Public Shared Function Text173() As String
        ' 3251 + 22 = 3273.
        Return If(Cache(173), Decode(173, 3251, 22))
    End Function
    Public Shared Function Text174() As String
        ' 3273 + 9 = 3282.
        Return If(Cache(174), Decode(174, 3273, 9))
    End Function
    Public Shared Function Text175() As String
        ' 3282 + 43 = 3325.
        Return If(Cache(175), Decode(175, 3282, 43))
    End Function
    Public Shared Function Text176() As String
        ' 3325 + 52 = 3377.
        Return If(Cache(176), Decode(176, 3325, 52))
    End Function
    Public Shared Function Text177() As String
        ' 3377 + 62 = 3439.
        Return If(Cache(177), Decode(177, 3377, 62))
    End Function
    Public Shared Function Text178() As String
        ' 3439 + 21 = 3460.
        Return If(Cache(178), Decode(178, 3439, 21))
    End Function
    Public Shared Function Text179() As String
        ' 3460 + 29 = 3489.
        Return If(Cache(179), Decode(179, 3460, 29))
    End Function
    Public Shared Function Text180() As String
        ' 3489 + 39 = 3528.
        Return If(Cache(180), Decode(180, 3489, 39))
    End Function
    ''' <summary>
    ''' Text181, Text182 and Text183 take 14, 15 and 14 bytes at 3528, 3542 and 3557, ending at
    ''' 3571.
    ''' </summary>
    Public Shared Function Text181() As String
        Return If(Cache(181), Decode(181, 3528, 14))
    End Function
    Public Shared Function Text182() As String
        Return If(Cache(182), Decode(182, 3542, 15))
    End Function
    Public Shared Function Text183() As String
        Return If(Cache(183), Decode(183, 3557, 14))
    End Function
    Public Shared Function Text184() As String
        ' 3571 + 3 = 3574.
        Return If(Cache(184), Decode(184, 3571, 3))
    End Function
    Public Shared Function Text185() As String
        ' 3574 + 6 = 3580.
        Return If(Cache(185), Decode(185, 3574, 6))
    End Function
    Public Shared Function Text186() As String
        ' 3580 + 28 = 3608.
        Return If(Cache(186), Decode(186, 3580, 28))
    End Function
    ''' <summary>
    ''' Text187 holds one byte at 3608 and Text188 two bytes at 3609, so Text189 starts at 3611.
    ''' </summary>
    Public Shared Function Text187() As String
        Return If(Cache(187), Decode(187, 3608, 1))
    End Function
    Public Shared Function Text188() As String
        Return If(Cache(188), Decode(188, 3609, 2))
    End Function
    ''' <summary>
    ''' Text189, Text190 and Text191 take 7, 8 and 7 bytes at 3611, 3618 and 3626, ending at 3633.
    ''' </summary>
    Public Shared Function Text189() As String
        Return If(Cache(189), Decode(189, 3611, 7))
    End Function
    Public Shared Function Text190() As String
        Return If(Cache(190), Decode(190, 3618, 8))
    End Function
    Public Shared Function Text191() As String
        Return If(Cache(191), Decode(191, 3626, 7))
    End Function
    Public Shared Function Text192() As String
        ' 3633 + 5 = 3638.
        Return If(Cache(192), Decode(192, 3633, 5))
    End Function
    Public Shared Function Text193() As String
        ' 3638 + 2 = 3640.
        Return If(Cache(193), Decode(193, 3638, 2))
    End Function
    ''' <summary>
    ''' Text194 and Text195 are 37 and 36 bytes: 3640 to 3677, then 3677 to 3713. Text200 and
    ''' Text201 repeat those counts from 3821 and end at 3894.
    ''' </summary>
    Public Shared Function Text194() As String
        Return If(Cache(194), Decode(194, 3640, 37))
    End Function
    Public Shared Function Text195() As String
        Return If(Cache(195), Decode(195, 3677, 36))
    End Function
    Public Shared Function Text196() As String
        ' 3713 + 17 = 3730.
        Return If(Cache(196), Decode(196, 3713, 17))
    End Function
    Public Shared Function Text197() As String
        ' 3730 + 41 = 3771.
        Return If(Cache(197), Decode(197, 3730, 41))
    End Function
    ''' <summary>
    ''' Text198 and Text199 are both 25 bytes: 3771 + 25 = 3796 and 3796 + 25 = 3821.
    ''' </summary>
    Public Shared Function Text198() As String
        Return If(Cache(198), Decode(198, 3771, 25))
    End Function
    Public Shared Function Text199() As String
        Return If(Cache(199), Decode(199, 3796, 25))
    End Function
    Public Shared Function Text200() As String
        Return If(Cache(200), Decode(200, 3821, 37))
    End Function
    Public Shared Function Text201() As String
        Return If(Cache(201), Decode(201, 3858, 36))
    End Function
    Public Shared Function Text202() As String
        ' 3894 + 28 = 3922.
        Return If(Cache(202), Decode(202, 3894, 28))
    End Function
    Public Shared Function Text203() As String
        ' 3922 + 67 = 3989.
        Return If(Cache(203), Decode(203, 3922, 67))
    End Function
    ''' <summary>
    ''' Suppose Bytes held only 4000 elements. Text203 would still work, since it ends at 3989, but
    ''' this call would throw because 3989 + 68 = 4057 exceeds 4000. The same holds for every
    ''' accessor after it.
    ''' </summary>
    Public Shared Function Text204() As String
        Return If(Cache(204), Decode(204, 3989, 68))
    End Function
    Public Shared Function Text205() As String
        ' 4057 + 8 = 4065.
        Return If(Cache(205), Decode(205, 4057, 8))
    End Function
    Public Shared Function Text206() As String
        ' 4065 + 12 = 4077.
        Return If(Cache(206), Decode(206, 4065, 12))
    End Function
    Public Shared Function Text207() As String
        ' 4077 + 13 = 4090.
        Return If(Cache(207), Decode(207, 4077, 13))
    End Function
    Public Shared Function Text208() As String
        ' 4090 + 6 = 4096.
        Return If(Cache(208), Decode(208, 4090, 6))
    End Function
    ''' <summary>
    ''' Text209 and Text210 are both 69 bytes: 4096 + 69 = 4165 and 4165 + 69 = 4234.
    ''' </summary>
    Public Shared Function Text209() As String
        Return If(Cache(209), Decode(209, 4096, 69))
    End Function
    Public Shared Function Text210() As String
        Return If(Cache(210), Decode(210, 4165, 69))
    End Function
    Public Shared Function Text211() As String
        ' 4234 + 39 = 4273.
        Return If(Cache(211), Decode(211, 4234, 39))
    End Function
    Public Shared Function Text212() As String
        ' 4273 + 8 = 4281.
        Return If(Cache(212), Decode(212, 4273, 8))
    End Function
    Public Shared Function Text213() As String
        ' 4281 + 9 = 4290.
        Return If(Cache(213), Decode(213, 4281, 9))
    End Function
    Public Shared Function Text214() As String
        ' 4290 + 37 = 4327.
        Return If(Cache(214), Decode(214, 4290, 37))
    End Function
    Public Shared Function Text215() As String
        ' A single byte at 4327, so Text216 starts at 4328.
        Return If(Cache(215), Decode(215, 4327, 1))
    End Function
    ''' <summary>
    ''' Text216 and Text217 take 11 bytes each: 4328 to 4339, then 4339 to 4350.
    ''' </summary>
    Public Shared Function Text216() As String
        Return If(Cache(216), Decode(216, 4328, 11))
    End Function
    Public Shared Function Text217() As String
        Return If(Cache(217), Decode(217, 4339, 11))
    End Function
    Public Shared Function Text218() As String
        ' 4350 + 17 = 4367.
        Return If(Cache(218), Decode(218, 4350, 17))
    End Function
    Public Shared Function Text219() As String
        ' 4367 + 24 = 4391, the start of Text220.
        Return If(Cache(219), Decode(219, 4367, 24))
    End Function
    Public Shared Function Text220() As String
        ' 4391 + 86 = 4477, the start of Text221. 4477 + 57 = 4534 for Text222.
        Return If(Cache(220), Decode(220, 4391, 86))
    End Function
    Public Shared Function Text221() As String
        Return If(Cache(221), Decode(221, 4477, 57))
    End Function
    Public Shared Function Text222() As String
        ' 4534 + 10 = 4544.
        Return If(Cache(222), Decode(222, 4534, 10))
    End Function
    ''' <summary>
    ''' From Text223 through Text319, odd-numbered entries are 3 to 6 bytes and even-numbered ones
    ''' are 9 to 22 bytes. For example, 4544 + 4 = 4548 for Text224 and 4548 + 11 = 4559 for
    ''' Text225.
    ''' </summary>
    Public Shared Function Text223() As String
        Return If(Cache(223), Decode(223, 4544, 4))
    End Function
    Public Shared Function Text224() As String
        Return If(Cache(224), Decode(224, 4548, 11))
    End Function
    Public Shared Function Text225() As String
        Return If(Cache(225), Decode(225, 4559, 4))
    End Function
    Public Shared Function Text226() As String
        ' 4563 + 15 = 4578.
        Return If(Cache(226), Decode(226, 4563, 15))
    End Function
    Public Shared Function Text227() As String
        Return If(Cache(227), Decode(227, 4578, 4))
    End Function
    Public Shared Function Text228() As String
        ' 4582 + 17 = 4599.
        Return If(Cache(228), Decode(228, 4582, 17))
    End Function
    Public Shared Function Text229() As String
        Return If(Cache(229), Decode(229, 4599, 4))
    End Function
    Public Shared Function Text230() As String
        ' 4603 + 21 = 4624.
        Return If(Cache(230), Decode(230, 4603, 21))
    End Function
    Public Shared Function Text231() As String
        Return If(Cache(231), Decode(231, 4624, 4))
    End Function
    Public Shared Function Text232() As String
        ' 4628 + 18 = 4646.
        Return If(Cache(232), Decode(232, 4628, 18))
    End Function
    Public Shared Function Text233() As String
        Return If(Cache(233), Decode(233, 4646, 4))
    End Function
    Public Shared Function Text234() As String
        ' 4650 + 17 = 4667.
        Return If(Cache(234), Decode(234, 4650, 17))
    End Function
    Public Shared Function Text235() As String
        Return If(Cache(235), Decode(235, 4667, 4))
    End Function
    Public Shared Function Text236() As String
        ' 4671 + 17 = 4688.
        Return If(Cache(236), Decode(236, 4671, 17))
    End Function
    Public Shared Function Text237() As String
        Return If(Cache(237), Decode(237, 4688, 4))
    End Function
    Public Shared Function Text238() As String
        ' 4692 + 20 = 4712.
        Return If(Cache(238), Decode(238, 4692, 20))
    End Function
    Public Shared Function Text239() As String
        Return If(Cache(239), Decode(239, 4712, 4))
    End Function
    Public Shared Function Text240() As String
        ' 4716 + 13 = 4729.
        Return If(Cache(240), Decode(240, 4716, 13))
    End Function
    Public Shared Function Text241() As String
        Return If(Cache(241), Decode(241, 4729, 4))
    End Function
    ''' <summary>
    ''' Text242, Text244 and Text246 are 11 bytes each, and each is followed by a 4-byte entry.
    ''' Their offsets are 4733, 4748 and 4763, and Text247 ends at 4778.
    ''' </summary>
    Public Shared Function Text242() As String
        Return If(Cache(242), Decode(242, 4733, 11))
    End Function
    Public Shared Function Text243() As String
        Return If(Cache(243), Decode(243, 4744, 4))
    End Function
    Public Shared Function Text244() As String
        Return If(Cache(244), Decode(244, 4748, 11))
    End Function
    Public Shared Function Text245() As String
        Return If(Cache(245), Decode(245, 4759, 4))
    End Function
    Public Shared Function Text246() As String
        Return If(Cache(246), Decode(246, 4763, 11))
    End Function
    Public Shared Function Text247() As String
        Return If(Cache(247), Decode(247, 4774, 4))
    End Function
    ''' <summary>
    ''' Text248 to Text255 alternate between 10 and 5 bytes: 4778, 4788, 4793, 4803, 4808, 4818,
    ''' 4823 and 4833, ending at 4838.
    ''' </summary>
    Public Shared Function Text248() As String
        Return If(Cache(248), Decode(248, 4778, 10))
    End Function
    Public Shared Function Text249() As String
        Return If(Cache(249), Decode(249, 4788, 5))
    End Function
    Public Shared Function Text250() As String
        Return If(Cache(250), Decode(250, 4793, 10))
    End Function
    Public Shared Function Text251() As String
        Return If(Cache(251), Decode(251, 4803, 5))
    End Function
    Public Shared Function Text252() As String
        Return If(Cache(252), Decode(252, 4808, 10))
    End Function
    Public Shared Function Text253() As String
        Return If(Cache(253), Decode(253, 4818, 5))
    End Function
    Public Shared Function Text254() As String
        Return If(Cache(254), Decode(254, 4823, 10))
    End Function
    Public Shared Function Text255() As String
        Return If(Cache(255), Decode(255, 4833, 5))
    End Function
    Public Shared Function Text256() As String
        ' 4838 + 9 = 4847.
        Return If(Cache(256), Decode(256, 4838, 9))
    End Function
    Public Shared Function Text257() As String
        Return If(Cache(257), Decode(257, 4847, 4))
    End Function
    Public Shared Function Text258() As String
        ' 4851 + 11 = 4862.
        Return If(Cache(258), Decode(258, 4851, 11))
    End Function
    Public Shared Function Text259() As String
        Return If(Cache(259), Decode(259, 4862, 4))
    End Function
    Public Shared Function Text260() As String
        ' 4866 + 14 = 4880.
        Return If(Cache(260), Decode(260, 4866, 14))
    End Function
    Public Shared Function Text261() As String
        Return If(Cache(261), Decode(261, 4880, 4))
    End Function
    Public Shared Function Text262() As String
        ' 4884 + 13 = 4897.
        Return If(Cache(262), Decode(262, 4884, 13))
    End Function
    Public Shared Function Text263() As String
        ' Text263 takes 3 bytes, unlike its 4-byte odd neighbours, so 4897 + 3 = 4900.
        Return If(Cache(263), Decode(263, 4897, 3))
    End Function
    ''' <summary>
    ''' Text264, Text266 and Text268 are 14 bytes each, separated by 4-byte entries. They start at
    ''' 4900, 4918 and 4936, and Text269 ends at 4954.
    ''' </summary>
    Public Shared Function Text264() As String
        Return If(Cache(264), Decode(264, 4900, 14))
    End Function
    Public Shared Function Text265() As String
        Return If(Cache(265), Decode(265, 4914, 4))
    End Function
    Public Shared Function Text266() As String
        Return If(Cache(266), Decode(266, 4918, 14))
    End Function
    Public Shared Function Text267() As String
        Return If(Cache(267), Decode(267, 4932, 4))
    End Function
    Public Shared Function Text268() As String
        Return If(Cache(268), Decode(268, 4936, 14))
    End Function
    Public Shared Function Text269() As String
        Return If(Cache(269), Decode(269, 4950, 4))
    End Function
    Public Shared Function Text270() As String
        ' 4954 + 9 = 4963.
        Return If(Cache(270), Decode(270, 4954, 9))
    End Function
    Public Shared Function Text271() As String
        Return If(Cache(271), Decode(271, 4963, 4))
    End Function
    Public Shared Function Text272() As String
        ' 4967 + 17 = 4984.
        Return If(Cache(272), Decode(272, 4967, 17))
    End Function
    Public Shared Function Text273() As String
        Return If(Cache(273), Decode(273, 4984, 4))
    End Function
    Public Shared Function Text274() As String
        ' 4988 + 10 = 4998.
        Return If(Cache(274), Decode(274, 4988, 10))
    End Function
    Public Shared Function Text275() As String
        ' 4998 + 5 = 5003.
        Return If(Cache(275), Decode(275, 4998, 5))
    End Function
    ''' <summary>
    ''' Text276 and Text278 are 9 bytes each: 5003 to 5012, and 5016 to 5025.
    ''' </summary>
    Public Shared Function Text276() As String
        Return If(Cache(276), Decode(276, 5003, 9))
    End Function
    Public Shared Function Text277() As String
        Return If(Cache(277), Decode(277, 5012, 4))
    End Function
    Public Shared Function Text278() As String
        Return If(Cache(278), Decode(278, 5016, 9))
    End Function
    Public Shared Function Text279() As String
        Return If(Cache(279), Decode(279, 5025, 4))
    End Function
    Public Shared Function Text280() As String
        ' 5029 + 10 = 5039.
        Return If(Cache(280), Decode(280, 5029, 10))
    End Function
    Public Shared Function Text281() As String
        Return If(Cache(281), Decode(281, 5039, 5))
    End Function
    Public Shared Function Text282() As String
        ' 5044 + 15 = 5059.
        Return If(Cache(282), Decode(282, 5044, 15))
    End Function
    Public Shared Function Text283() As String
        ' 5059 + 3 = 5062.
        Return If(Cache(283), Decode(283, 5059, 3))
    End Function
    Public Shared Function Text284() As String
        ' 5062 + 17 = 5079.
        Return If(Cache(284), Decode(284, 5062, 17))
    End Function
    Public Shared Function Text285() As String
        ' Text285 is the only 6-byte odd entry in the alternating run: 5079 + 6 = 5085.
        Return If(Cache(285), Decode(285, 5079, 6))
    End Function
    Public Shared Function Text286() As String
        ' 5085 + 14 = 5099.
        Return If(Cache(286), Decode(286, 5085, 14))
    End Function
    Public Shared Function Text287() As String
        Return If(Cache(287), Decode(287, 5099, 4))
    End Function
    Public Shared Function Text288() As String
        ' 5103 + 11 = 5114.
        Return If(Cache(288), Decode(288, 5103, 11))
    End Function
    Public Shared Function Text289() As String
        Return If(Cache(289), Decode(289, 5114, 4))
    End Function
    Public Shared Function Text290() As String
        ' 5118 + 12 = 5130.
        Return If(Cache(290), Decode(290, 5118, 12))
    End Function
    Public Shared Function Text291() As String
        Return If(Cache(291), Decode(291, 5130, 5))
    End Function
    ''' <summary>
    ''' Text292 and Text294 are 13 bytes each: 5135 to 5148, and 5152 to 5165.
    ''' </summary>
    Public Shared Function Text292() As String
        Return If(Cache(292), Decode(292, 5135, 13))
    End Function
    Public Shared Function Text293() As String
        Return If(Cache(293), Decode(293, 5148, 4))
    End Function
    Public Shared Function Text294() As String
        Return If(Cache(294), Decode(294, 5152, 13))
    End Function
    Public Shared Function Text295() As String
        Return If(Cache(295), Decode(295, 5165, 4))
    End Function
    Public Shared Function Text296() As String
        ' 5169 + 22 = 5191.
        Return If(Cache(296), Decode(296, 5169, 22))
    End Function
    Public Shared Function Text297() As String
        Return If(Cache(297), Decode(297, 5191, 4))
    End Function
    Public Shared Function Text298() As String
        ' 5195 + 15 = 5210.
        Return If(Cache(298), Decode(298, 5195, 15))
    End Function
    Public Shared Function Text299() As String
        Return If(Cache(299), Decode(299, 5210, 4))
    End Function
    ''' <summary>
    ''' If Cache held only 300 elements, Text0 to Text299 would still work, but this call would
    ''' throw IndexOutOfRangeException at Cache(300) before Decode runs. The 14 bytes here run from
    ''' 5214 to 5228.
    ''' </summary>
    Public Shared Function Text300() As String
        Return If(Cache(300), Decode(300, 5214, 14))
    End Function
    Public Shared Function Text301() As String
        Return If(Cache(301), Decode(301, 5228, 4))
    End Function
    Public Shared Function Text302() As String
        Return If(Cache(302), Decode(302, 5232, 14))
    End Function
    Public Shared Function Text303() As String
        Return If(Cache(303), Decode(303, 5246, 4))
    End Function
    ''' <summary>
    ''' Text304 and Text306 are 10 bytes each: 5250 to 5260, and 5264 to 5274.
    ''' </summary>
    Public Shared Function Text304() As String
        Return If(Cache(304), Decode(304, 5250, 10))
    End Function
    Public Shared Function Text305() As String
        Return If(Cache(305), Decode(305, 5260, 4))
    End Function
    Public Shared Function Text306() As String
        Return If(Cache(306), Decode(306, 5264, 10))
    End Function
    Public Shared Function Text307() As String
        Return If(Cache(307), Decode(307, 5274, 5))
    End Function
    ''' <summary>
    ''' Text307 to Text310 alternate between 5 and 9 bytes: 5274, 5279, 5288 and 5293, ending at
    ''' 5302.
    ''' </summary>
    Public Shared Function Text308() As String
        Return If(Cache(308), Decode(308, 5279, 9))
    End Function
    Public Shared Function Text309() As String
        Return If(Cache(309), Decode(309, 5288, 5))
    End Function
    Public Shared Function Text310() As String
        Return If(Cache(310), Decode(310, 5293, 9))
    End Function
    Public Shared Function Text311() As String
        Return If(Cache(311), Decode(311, 5302, 4))
    End Function
    Public Shared Function Text312() As String
        ' 5306 + 10 = 5316.
        Return If(Cache(312), Decode(312, 5306, 10))
    End Function
    Public Shared Function Text313() As String
        Return If(Cache(313), Decode(313, 5316, 5))
    End Function
    Public Shared Function Text314() As String
        ' 5321 + 20 = 5341.
        Return If(Cache(314), Decode(314, 5321, 20))
    End Function
    Public Shared Function Text315() As String
        Return If(Cache(315), Decode(315, 5341, 4))
    End Function
    ''' <summary>
    ''' Text316 and Text318 are 11 bytes each, with the 3-byte Text317 between them. Their offsets
    ''' are 5345, 5356 and 5359, ending at 5370.
    ''' </summary>
    Public Shared Function Text316() As String
        Return If(Cache(316), Decode(316, 5345, 11))
    End Function
    Public Shared Function Text317() As String
        Return If(Cache(317), Decode(317, 5356, 3))
    End Function
    Public Shared Function Text318() As String
        Return If(Cache(318), Decode(318, 5359, 11))
    End Function
    Public Shared Function Text319() As String
        ' Text319 closes the alternating run: 5370 + 4 = 5374.
        Return If(Cache(319), Decode(319, 5370, 4))
    End Function
    Public Shared Function Text320() As String
        ' 5374 + 22 = 5396.
        Return If(Cache(320), Decode(320, 5374, 22))
    End Function
    Public Shared Function Text321() As String
        ' 5396 + 17 = 5413.
        Return If(Cache(321), Decode(321, 5396, 17))
    End Function
    Public Shared Function Text322() As String
        ' 5413 + 12 = 5425.
        Return If(Cache(322), Decode(322, 5413, 12))
    End Function
    Public Shared Function Text323() As String
        ' 5425 + 6 = 5431.
        Return If(Cache(323), Decode(323, 5425, 6))
    End Function
    Public Shared Function Text324() As String
        ' 5431 + 4 = 5435.
        Return If(Cache(324), Decode(324, 5431, 4))
    End Function
    Public Shared Function Text325() As String
        ' 5435 + 8 = 5443.
        Return If(Cache(325), Decode(325, 5435, 8))
    End Function
    Public Shared Function Text326() As String
        ' 5443 + 12 = 5455.
        Return If(Cache(326), Decode(326, 5443, 12))
    End Function
    Public Shared Function Text327() As String
        ' 5455 + 9 = 5464.
        Return If(Cache(327), Decode(327, 5455, 9))
    End Function
    Public Shared Function Text328() As String
        ' 5464 + 4 = 5468.
        Return If(Cache(328), Decode(328, 5464, 4))
    End Function
    Public Shared Function Text329() As String
        ' 5468 + 5 = 5473.
        Return If(Cache(329), Decode(329, 5468, 5))
    End Function
    Public Shared Function Text330() As String
        ' 5473 + 6 = 5479, the first offset of the twelve 7-byte entries.
        Return If(Cache(330), Decode(330, 5473, 6))
    End Function
    Public Shared Function Text331() As String
        ' Text331 through Text342 are twelve 7-byte slices stepping from 5479 to 5556. The last
        ' ends at 5556 + 7 = 5563, the start of Text343.
        Return If(Cache(331), Decode(331, 5479, 7))
    End Function
    Public Shared Function Text332() As String
        Return If(Cache(332), Decode(332, 5486, 7))
    End Function
    Public Shared Function Text333() As String
        Return If(Cache(333), Decode(333, 5493, 7))
    End Function
    Public Shared Function Text334() As String
        Return If(Cache(334), Decode(334, 5500, 7))
    End Function
    Public Shared Function Text335() As String
        Return If(Cache(335), Decode(335, 5507, 7))
    End Function
    Public Shared Function Text336() As String
        Return If(Cache(336), Decode(336, 5514, 7))
    End Function
    Public Shared Function Text337() As String
        ' Text337 is the seventh entry of that run: 5479 + 6 × 7 = 5521.
        Return If(Cache(337), Decode(337, 5521, 7))
    End Function
    Public Shared Function Text338() As String
        Return If(Cache(338), Decode(338, 5528, 7))
    End Function
    Public Shared Function Text339() As String
        Return If(Cache(339), Decode(339, 5535, 7))
    End Function
    Public Shared Function Text340() As String
        Return If(Cache(340), Decode(340, 5542, 7))
    End Function
    Public Shared Function Text341() As String
        Return If(Cache(341), Decode(341, 5549, 7))
    End Function
    Public Shared Function Text342() As String
        Return If(Cache(342), Decode(342, 5556, 7))
    End Function
    ''' <summary>
    ''' Text343, Text344 and Text345 take 8, 7 and 8 bytes at 5563, 5571 and 5578, ending at 5586.
    ''' </summary>
    Public Shared Function Text343() As String
        Return If(Cache(343), Decode(343, 5563, 8))
    End Function
    Public Shared Function Text344() As String
        Return If(Cache(344), Decode(344, 5571, 7))
    End Function
    Public Shared Function Text345() As String
        Return If(Cache(345), Decode(345, 5578, 8))
    End Function
    Public Shared Function Text346() As String
        Return If(Cache(346), Decode(346, 5586, 1))
    End Function
    ''' <summary>
    ''' Text346 to Text350 take 1, 2, 3, 3 and 2 bytes at 5586, 5587, 5589, 5592 and 5595, ending at
    ''' 5597.
    ''' </summary>
    Public Shared Function Text347() As String
        Return If(Cache(347), Decode(347, 5587, 2))
    End Function
    Public Shared Function Text348() As String
        Return If(Cache(348), Decode(348, 5589, 3))
    End Function
    Public Shared Function Text349() As String
        Return If(Cache(349), Decode(349, 5592, 3))
    End Function
    Public Shared Function Text350() As String
        Return If(Cache(350), Decode(350, 5595, 2))
    End Function
    Public Shared Function Text351() As String
        ' 5597 + 9 = 5606.
        Return If(Cache(351), Decode(351, 5597, 9))
    End Function
    Public Shared Function Text352() As String
        ' 5606 + 6 = 5612.
        Return If(Cache(352), Decode(352, 5606, 6))
    End Function
    Public Shared Function Text353() As String
        ' 5612 + 12 = 5624.
        Return If(Cache(353), Decode(353, 5612, 12))
    End Function
    ''' <summary>
    ''' Text354 to Text357 take 1, 2, 1 and 1 bytes at 5624, 5625, 5627 and 5628, ending at 5629.
    ''' </summary>
    Public Shared Function Text354() As String
        Return If(Cache(354), Decode(354, 5624, 1))
    End Function
    Public Shared Function Text355() As String
        Return If(Cache(355), Decode(355, 5625, 2))
    End Function
    Public Shared Function Text356() As String
        Return If(Cache(356), Decode(356, 5627, 1))
    End Function
    Public Shared Function Text357() As String
        Return If(Cache(357), Decode(357, 5628, 1))
    End Function
    Public Shared Function Text358() As String
        ' 5629 + 6 = 5635.
        Return If(Cache(358), Decode(358, 5629, 6))
    End Function
    Public Shared Function Text359() As String
        ' 5635 + 4 = 5639.
        Return If(Cache(359), Decode(359, 5635, 4))
    End Function
    Public Shared Function Text360() As String
        ' 5639 + 41 = 5680.
        Return If(Cache(360), Decode(360, 5639, 41))
    End Function
    Public Shared Function Text361() As String
        ' 5680 + 31 = 5711.
        Return If(Cache(361), Decode(361, 5680, 31))
    End Function
    Public Shared Function Text362() As String
        ' 5711 + 20 = 5731.
        Return If(Cache(362), Decode(362, 5711, 20))
    End Function
    ''' <summary>
    ''' Text363 and Text365 are 24 bytes each, with the 19-byte Text364 between them. Their offsets
    ''' are 5731, 5755 and 5774, ending at 5798.
    ''' </summary>
    Public Shared Function Text363() As String
        Return If(Cache(363), Decode(363, 5731, 24))
    End Function
    Public Shared Function Text364() As String
        Return If(Cache(364), Decode(364, 5755, 19))
    End Function
    Public Shared Function Text365() As String
        Return If(Cache(365), Decode(365, 5774, 24))
    End Function
    Public Shared Function Text366() As String
        ' 5798 + 73 = 5871 for Text367, and 5871 + 94 = 5965 for Text368. Both are decoded in one
        ' piece on their first call.
        Return If(Cache(366), Decode(366, 5798, 73))
    End Function
    Public Shared Function Text367() As String
        Return If(Cache(367), Decode(367, 5871, 94))
    End Function
    Public Shared Function Text368() As String
        ' 5965 + 36 = 6001.
        Return If(Cache(368), Decode(368, 5965, 36))
    End Function
    Public Shared Function Text369() As String
        ' 6001 + 74 = 6075.
        Return If(Cache(369), Decode(369, 6001, 74))
    End Function
    Public Shared Function Text370() As String
        ' 6075 + 65 = 6140, where five 3-byte entries begin.
        Return If(Cache(370), Decode(370, 6075, 65))
    End Function
    ''' <summary>
    ''' Text371 to Text375 are 3-byte slices from 6140 to 6152 in steps of 3, ending at 6155.
    ''' </summary>
    Public Shared Function Text371() As String
        Return If(Cache(371), Decode(371, 6140, 3))
    End Function
    Public Shared Function Text372() As String
        Return If(Cache(372), Decode(372, 6143, 3))
    End Function
    Public Shared Function Text373() As String
        Return If(Cache(373), Decode(373, 6146, 3))
    End Function
    Public Shared Function Text374() As String
        Return If(Cache(374), Decode(374, 6149, 3))
    End Function
    Public Shared Function Text375() As String
        Return If(Cache(375), Decode(375, 6152, 3))
    End Function
    Public Shared Function Text376() As String
        ' 6155 + 18 = 6173.
        Return If(Cache(376), Decode(376, 6155, 18))
    End Function
    Public Shared Function Text377() As String
        ' 6173 + 7 = 6180.
        Return If(Cache(377), Decode(377, 6173, 7))
    End Function
    Public Shared Function Text378() As String
        ' 6180 + 62 = 6242.
        Return If(Cache(378), Decode(378, 6180, 62))
    End Function
    Public Shared Function Text379() As String
        ' 6242 + 2 = 6244.
        Return If(Cache(379), Decode(379, 6242, 2))
    End Function
    Public Shared Function Text380() As String
        ' 6244 + 20 = 6264.
        Return If(Cache(380), Decode(380, 6244, 20))
    End Function
    Public Shared Function Text381() As String
        ' 6264 + 28 = 6292.
        Return If(Cache(381), Decode(381, 6264, 28))
    End Function
    Public Shared Function Text382() As String
        ' 6292 + 8 = 6300.
        Return If(Cache(382), Decode(382, 6292, 8))
    End Function
    Public Shared Function Text383() As String
        ' 6300 + 7 = 6307.
        Return If(Cache(383), Decode(383, 6300, 7))
    End Function
    Public Shared Function Text384() As String
        ' 6307 + 2 = 6309.
        Return If(Cache(384), Decode(384, 6307, 2))
    End Function
    ''' <summary>
    ''' Text385 to Text390 are six 3-byte slices from 6309 to 6324, ending at 6327.
    ''' </summary>
    Public Shared Function Text385() As String
        Return If(Cache(385), Decode(385, 6309, 3))
    End Function
    Public Shared Function Text386() As String
        Return If(Cache(386), Decode(386, 6312, 3))
    End Function
    Public Shared Function Text387() As String
        Return If(Cache(387), Decode(387, 6315, 3))
    End Function
    Public Shared Function Text388() As String
        Return If(Cache(388), Decode(388, 6318, 3))
    End Function
    Public Shared Function Text389() As String
        Return If(Cache(389), Decode(389, 6321, 3))
    End Function
    Public Shared Function Text390() As String
        Return If(Cache(390), Decode(390, 6324, 3))
    End Function
    Public Shared Function Text391() As String
        ' 6327 + 4 = 6331.
        Return If(Cache(391), Decode(391, 6327, 4))
    End Function
    ''' <summary>
    ''' Text392 to Text397 are six 6-byte slices at 6331, 6337, 6343, 6349, 6355 and 6361, ending at
    ''' 6367.
    ''' </summary>
    Public Shared Function Text392() As String
        Return If(Cache(392), Decode(392, 6331, 6))
    End Function
    Public Shared Function Text393() As String
        Return If(Cache(393), Decode(393, 6337, 6))
    End Function
    Public Shared Function Text394() As String
        Return If(Cache(394), Decode(394, 6343, 6))
    End Function
    Public Shared Function Text395() As String
        Return If(Cache(395), Decode(395, 6349, 6))
    End Function
    Public Shared Function Text396() As String
        Return If(Cache(396), Decode(396, 6355, 6))
    End Function
    Public Shared Function Text397() As String
        Return If(Cache(397), Decode(397, 6361, 6))
    End Function
    Public Shared Function Text398() As String
        ' 6367 + 3 = 6370.
        Return If(Cache(398), Decode(398, 6367, 3))
    End Function
    ''' <summary>
    ''' Text399 to Text405 are seven 5-byte slices from 6370 to 6400, ending at 6405.
    ''' </summary>
    Public Shared Function Text399() As String
        Return If(Cache(399), Decode(399, 6370, 5))
    End Function
    Public Shared Function Text400() As String
        Return If(Cache(400), Decode(400, 6375, 5))
    End Function
    Public Shared Function Text401() As String
        Return If(Cache(401), Decode(401, 6380, 5))
    End Function
    Public Shared Function Text402() As String
        Return If(Cache(402), Decode(402, 6385, 5))
    End Function
    Public Shared Function Text403() As String
        Return If(Cache(403), Decode(403, 6390, 5))
    End Function
    Public Shared Function Text404() As String
        Return If(Cache(404), Decode(404, 6395, 5))
    End Function
    Public Shared Function Text405() As String
        Return If(Cache(405), Decode(405, 6400, 5))
    End Function
    Public Shared Function Text406() As String
        ' Text406 is 6 bytes, one more than its neighbours: 6405 + 6 = 6411.
        Return If(Cache(406), Decode(406, 6405, 6))
    End Function
    ''' <summary>
    ''' Text407 to Text409 are 5 bytes each at 6411, 6416 and 6421. Text410 then takes 6 bytes from
    ''' 6426 to 6432.
    ''' </summary>
    Public Shared Function Text407() As String
        Return If(Cache(407), Decode(407, 6411, 5))
    End Function
    Public Shared Function Text408() As String
        Return If(Cache(408), Decode(408, 6416, 5))
    End Function
    Public Shared Function Text409() As String
        Return If(Cache(409), Decode(409, 6421, 5))
    End Function
    Public Shared Function Text410() As String
        Return If(Cache(410), Decode(410, 6426, 6))
    End Function
    ''' <summary>
    ''' Text411 and Text412 are 5 bytes each: 6432 to 6437, then 6437 to 6442.
    ''' </summary>
    Public Shared Function Text411() As String
        Return If(Cache(411), Decode(411, 6432, 5))
    End Function
    Public Shared Function Text412() As String
        Return If(Cache(412), Decode(412, 6437, 5))
    End Function
    Public Shared Function Text413() As String
        ' 6442 + 3 = 6445.
        Return If(Cache(413), Decode(413, 6442, 3))
    End Function
    ''' <summary>
    ''' Text414 to Text419 are six 4-byte slices from 6445 to 6465, ending at 6469.
    ''' </summary>
    Public Shared Function Text414() As String
        Return If(Cache(414), Decode(414, 6445, 4))
    End Function
    Public Shared Function Text415() As String
        Return If(Cache(415), Decode(415, 6449, 4))
    End Function
    Public Shared Function Text416() As String
        Return If(Cache(416), Decode(416, 6453, 4))
    End Function
    Public Shared Function Text417() As String
        Return If(Cache(417), Decode(417, 6457, 4))
    End Function
    Public Shared Function Text418() As String
        Return If(Cache(418), Decode(418, 6461, 4))
    End Function
    Public Shared Function Text419() As String
        Return If(Cache(419), Decode(419, 6465, 4))
    End Function
    Public Shared Function Text420() As String
        ' 6469 + 3 = 6472.
        Return If(Cache(420), Decode(420, 6469, 3))
    End Function
    Public Shared Function Text421() As String
        ' 6472 + 11 = 6483.
        Return If(Cache(421), Decode(421, 6472, 11))
    End Function
    Public Shared Function Text422() As String
        ' 6483 + 51 = 6534.
        Return If(Cache(422), Decode(422, 6483, 51))
    End Function
    Public Shared Function Text423() As String
        ' 6534 + 44 = 6578.
        Return If(Cache(423), Decode(423, 6534, 44))
    End Function
    Public Shared Function Text424() As String
        ' 6578 + 9 = 6587.
        Return If(Cache(424), Decode(424, 6578, 9))
    End Function
    ''' <summary>
    ''' From Text425 to Text451, each of the fourteen odd-numbered entries is 2 bytes. For example,
    ''' 6587 + 2 = 6589 for Text426, and 6589 + 7 = 6596 for Text427.
    ''' </summary>
    Public Shared Function Text425() As String
        Return If(Cache(425), Decode(425, 6587, 2))
    End Function
    Public Shared Function Text426() As String
        Return If(Cache(426), Decode(426, 6589, 7))
    End Function
    Public Shared Function Text427() As String
        Return If(Cache(427), Decode(427, 6596, 2))
    End Function
    Public Shared Function Text428() As String
        ' 6598 + 20 = 6618.
        Return If(Cache(428), Decode(428, 6598, 20))
    End Function
    Public Shared Function Text429() As String
        Return If(Cache(429), Decode(429, 6618, 2))
    End Function
    Public Shared Function Text430() As String
        ' 6620 + 11 = 6631.
        Return If(Cache(430), Decode(430, 6620, 11))
    End Function
    Public Shared Function Text431() As String
        Return If(Cache(431), Decode(431, 6631, 2))
    End Function
    Public Shared Function Text432() As String
        ' 6633 + 19 = 6652.
        Return If(Cache(432), Decode(432, 6633, 19))
    End Function
    Public Shared Function Text433() As String
        Return If(Cache(433), Decode(433, 6652, 2))
    End Function
    Public Shared Function Text434() As String
        ' 6654 + 8 = 6662.
        Return If(Cache(434), Decode(434, 6654, 8))
    End Function
    Public Shared Function Text435() As String
        Return If(Cache(435), Decode(435, 6662, 2))
    End Function
    Public Shared Function Text436() As String
        ' 6664 + 7 = 6671.
        Return If(Cache(436), Decode(436, 6664, 7))
    End Function
    Public Shared Function Text437() As String
        Return If(Cache(437), Decode(437, 6671, 2))
    End Function
    Public Shared Function Text438() As String
        ' 6673 + 7 = 6680.
        Return If(Cache(438), Decode(438, 6673, 7))
    End Function
    Public Shared Function Text439() As String
        Return If(Cache(439), Decode(439, 6680, 2))
    End Function
    Public Shared Function Text440() As String
        ' 6682 + 6 = 6688.
        Return If(Cache(440), Decode(440, 6682, 6))
    End Function
    Public Shared Function Text441() As String
        Return If(Cache(441), Decode(441, 6688, 2))
    End Function
    Public Shared Function Text442() As String
        ' 6690 + 10 = 6700.
        Return If(Cache(442), Decode(442, 6690, 10))
    End Function
    Public Shared Function Text443() As String
        Return If(Cache(443), Decode(443, 6700, 2))
    End Function
    Public Shared Function Text444() As String
        ' 6702 + 9 = 6711.
        Return If(Cache(444), Decode(444, 6702, 9))
    End Function
    Public Shared Function Text445() As String
        Return If(Cache(445), Decode(445, 6711, 2))
    End Function
    Public Shared Function Text446() As String
        ' 6713 + 14 = 6727.
        Return If(Cache(446), Decode(446, 6713, 14))
    End Function
    Public Shared Function Text447() As String
        Return If(Cache(447), Decode(447, 6727, 2))
    End Function
    Public Shared Function Text448() As String
        ' 6729 + 7 = 6736.
        Return If(Cache(448), Decode(448, 6729, 7))
    End Function
    Public Shared Function Text449() As String
        Return If(Cache(449), Decode(449, 6736, 2))
    End Function
    Public Shared Function Text450() As String
        ' 6738 + 9 = 6747.
        Return If(Cache(450), Decode(450, 6738, 9))
    End Function
    Public Shared Function Text451() As String
        ' Text451 is the last 2-byte entry of the alternating run: 6747 + 2 = 6749, where Text452
        ' begins.
        Return If(Cache(451), Decode(451, 6747, 2))
    End Function
    Public Shared Function Text452() As String
        ' Last entry: 6749 + 5 = 6754, the smallest length Bytes may have. An entry appended after
        ' this one would start at 6754 and would need slot 453, so Cache would have to grow to at
        ' least 454 elements.
        Return If(Cache(452), Decode(452, 6749, 5))
    End Function

End Class
End Namespace
