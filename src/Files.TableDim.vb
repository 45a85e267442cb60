Partial Public Class Files
    ''' <summary>
    ''' This returns table-section lines from the VIEW table onward as one array. Even indices hold
    ''' DXF group codes and odd indices hold their values. No SECTION header is written here, so the
    ''' caller places the result inside an open TABLES section. Up to the trim below, everything is
    ''' built in a fixed 10001-slot buffer.
    ''' </summary>
    Public Shared Function TableDim(ByVal CTR As Entity.ControlDWG) As String()
        ' The whole body, including the Return, runs inside this Using block, so the
        ' InvariantNumbers object lives until the function exits and is disposed after the last
        ' CTR value has been turned into text and every array has been appended.
        Using New InvariantNumbers
        '' 标注样式设置
        Dim DxfText(10000) As String
        '' 生成标注样式代码
        DxfText(0) = "0"
        ' The VIEW, UCS and APPID table headers each carry a hex handle (5), owner 0 (330) and an
        ' entry count (70). VIEW and UCS have no records, so their counts are 0.
        DxfText(1) = "TABLE"
        DxfText(2) = "2"
        DxfText(3) = "VIEW"
        DxfText(4) = "5"
        ' Table handles in this method are literal hex strings rather than Hex() results: 6 for
        ' VIEW, 7 for UCS, 9 for APPID, A for DIMSTYLE and 1 for BLOCK_RECORD. Any table or record
        ' added here needs a handle not used anywhere else in the file.
        DxfText(5) = "6"
        DxfText(6) = "330"
        DxfText(7) = "0"
        DxfText(8) = "100"
        DxfText(9) = "AcDbSymbolTable"
        DxfText(10) = "70"
        ' A count of 0 with nothing between the header and ENDTAB gives an empty table that still
        ' declares its handle.
        DxfText(11) = "0"
        DxfText(12) = "0"
        ' Each TABLE header must be paired with its own ENDTAB before the next TABLE starts.
        DxfText(13) = "ENDTAB"
        DxfText(14) = "0"
        DxfText(15) = "TABLE"
        DxfText(16) = "2"
        DxfText(17) = "UCS"
        DxfText(18) = "5"
        DxfText(19) = "7"
        DxfText(20) = "330"
        DxfText(21) = "0"
        DxfText(22) = "100"
        DxfText(23) = "AcDbSymbolTable"
        DxfText(24) = "70"
        DxfText(25) = "0"
        DxfText(26) = "0"
        DxfText(27) = "ENDTAB"
        DxfText(28) = "0"
        DxfText(29) = "TABLE"
        DxfText(30) = "2"
        DxfText(31) = "APPID"
        DxfText(32) = "5"
        DxfText(33) = "9"
        DxfText(34) = "330"
        DxfText(35) = "0"
        DxfText(36) = "100"
        DxfText(37) = "AcDbSymbolTable"
        DxfText(38) = "70"
        ' One APPID record (ACAD) follows, matching the count of 1. Its 330 owner "9" is the APPID
        ' table handle.
        DxfText(39) = "1"
        ' The APPID record sits between the table header and its ENDTAB, so the header's count of
        ' 1 and the number of records written must change together.
        DxfText(40) = "0"
        DxfText(41) = "APPID"
        DxfText(42) = "5"
        DxfText(43) = "12"
        DxfText(44) = "330"
        DxfText(45) = "9"
        DxfText(46) = "100"
        DxfText(47) = "AcDbSymbolTableRecord"
        DxfText(48) = "100"
        DxfText(49) = "AcDbRegAppTableRecord"
        ' Group 2 names the registered application and group 70 carries its flags, written as 0.
        DxfText(50) = "2"
        DxfText(51) = "ACAD"
        DxfText(52) = "70"
        DxfText(53) = "0"
        DxfText(54) = "0"
        DxfText(55) = "ENDTAB"
        DxfText(56) = "0"
        DxfText(57) = "TABLE"
        DxfText(58) = "2"
        ' The DIMSTYLE table header ends at index 71. Its eight records follow, the first at fixed
        ' indices and the other seven at offsets from I.
        DxfText(59) = "DIMSTYLE"
        DxfText(60) = "5"
        DxfText(61) = "A"
        DxfText(62) = "330"
        DxfText(63) = "0"
        DxfText(64) = "100"
        DxfText(65) = "AcDbSymbolTable"
        DxfText(66) = "70"
        ' Group 70 is the entry count. 8 matches the eight DIMSTYLE records written below (ISO-25,
        ' 纵断面, 平面, 横断面, 大样1, 大样2, 立面图, 桥型图), so adding or dropping a style means changing it.
        DxfText(67) = "8"
        DxfText(68) = "100"
        DxfText(69) = "AcDbDimStyleTable"
        ' Group 71 follows the AcDbDimStyleTable subclass marker and is written as 0.
        DxfText(70) = "71"
        DxfText(71) = "0"
        DxfText(72) = "0"
        ' DIMSTYLE records carry their handle in group 105 instead of 5, and 330 "A" points back
        ' to the DIMSTYLE table. All handles here are hard-coded hexadecimal strings, so none of
        ' them may be reused anywhere else in the file.
        DxfText(73) = "DIMSTYLE"
        DxfText(74) = "105"
        DxfText(75) = "27"
        DxfText(76) = "330"
        DxfText(77) = "A"
        DxfText(78) = "100"
        DxfText(79) = "AcDbSymbolTableRecord"
        DxfText(80) = "100"
        DxfText(81) = "AcDbDimStyleTableRecord"
        DxfText(82) = "2"
        ' ISO-25 is the only record written at fixed indices, from 72 to 139. Every later record
        ' uses offsets from I, so only this one breaks if a group is inserted before index 139.
        DxfText(83) = "ISO-25"
        DxfText(84) = "70"
        DxfText(85) = "0"
        DxfText(86) = "41"
        ' Each CTR property is assigned into a String slot, so its value is converted to text at
        ' this point. Groups 41, 42, 44 and 140 read the same CTR properties in all eight records,
        ' so the styles differ only in name, handle, the 144 factor and the optional pointer and
        ' reactor groups.
        DxfText(87) = CTR.ArrowSize
        DxfText(88) = "42"
        DxfText(89) = CTR.DimOffset
        DxfText(90) = "43"
        ' Groups 43 and 46 are fixed literals, 3.75 and 1.25, in every record. Changing one means
        ' changing all eight copies by hand.
        DxfText(91) = "3.75"
        DxfText(92) = "44"
        DxfText(93) = CTR.DimExtend
        DxfText(94) = "46"
        DxfText(95) = "1.25"
        ' Groups 73, 74, 77 and 78 are literal flags, repeated unchanged in each of the seven
        ' later records at I + 21 to I + 28, or at I + 25 to I + 32 for 大样1.
        DxfText(96) = "73"
        DxfText(97) = "0"
        DxfText(98) = "74"
        ' 144 is DIMLFAC, the factor applied to measured lengths. With a factor of 2, a 50-unit
        ' segment is labelled 100.
        DxfText(99) = "0"
        DxfText(100) = "77"
        DxfText(101) = "1"
        DxfText(102) = "78"
        DxfText(103) = "8"
        DxfText(104) = "140"
        DxfText(105) = CTR.DimTextH
        DxfText(106) = "141"
        ' 176 and 177 (dimension line and extension line colours) both take DimIndex. 178 (text
        ' colour) takes TextIndex.
        DxfText(107) = "2.5"
        DxfText(108) = "143"
        DxfText(109) = "1"
        DxfText(110) = "144"
        ' The ISO-25 record takes the 平面 scale factor. Before every scale factor is read, DimStyle
        ' is set to the style that factor belongs to.
        CTR.DimStyle = "平面"
        DxfText(111) = CTR.PlaneScaleFactor
        ' 271 and 272 both take DecimalNum, so dimension values and tolerances show the same
        ' number of decimal places.
        DxfText(112) = "147"
        ' Group 147 is the gap around dimension text, fixed at 0.3 in every record.
        DxfText(113) = "0.3"
        DxfText(114) = "171"
        DxfText(115) = "3"
        DxfText(116) = "172"
        DxfText(117) = "1"
        ' 278 is DIMDSEP, stored as a character code. 46 is the code for '.'.
        DxfText(118) = "176"
        DxfText(119) = CTR.SysData.Data.DimIndex
        DxfText(120) = "177"
        DxfText(121) = CTR.SysData.Data.DimIndex
        DxfText(122) = "178"
        DxfText(123) = CTR.SysData.Data.TextIndex
        DxfText(124) = "271"
        DxfText(125) = CTR.DecimalNum
        DxfText(126) = "272"
        DxfText(127) = CTR.DecimalNum
        ' Groups 274, 279, 283 and 284 are fixed literals shared by all eight records. Of the
        ' later groups, only 176 to 178 and 271/272 come from CTR.
        DxfText(128) = "274"
        DxfText(129) = "3"
        DxfText(130) = "278"
        DxfText(131) = "46"
        DxfText(132) = "279"
        DxfText(133) = "2"
        DxfText(134) = "283"
        DxfText(135) = "0"
        DxfText(136) = "284"
        DxfText(137) = "8"
        ' 340 is DIMTXSTY, a handle to a text style record, so "94" must match the handle of a
        ' text style written elsewhere in the file.
        DxfText(138) = "340"
        DxfText(139) = "94"

        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim Temp() As String
        I = 139
        ' 341 (DIMLDRBLK) and 342 (DIMBLK) point to handle 9D. That is the arrow block record
        ' written in BLOCK_RECORD under the same condition. Every one of these tests must stay
        ' identical to the one before that record, or the file holds a handle with no record, or a
        ' block nothing points to.
        If CTR.ArrowBlock <> "" Then
            DxfText(I + 1) = "341"
            DxfText(I + 2) = "9D"
            DxfText(I + 3) = "342"
            DxfText(I + 4) = "9D"
            I += 4
        End If
        DxfText(I + 1) = "0"
        DxfText(I + 2) = "DIMSTYLE"
        DxfText(I + 3) = "105"
        DxfText(I + 4) = "A1"
        I += 4
        ' The reactor list is written only when the arrow block is ARR-1, not for any other
        ' non-empty name. DXF expects the 102 group after the handle and before the 330 owner, so
        ' this block must stay between 105 and 330.
        If CTR.ArrowBlock = "ARR-1" Then
            ' The reactor list takes exactly 20 slots: the 102 opener pair, eight 330 handle pairs
            ' (C9, CA, CB, CC, D4, D5, D6, D7) and the 102 closer pair. Every record that writes
            ' it uses the same eight handles, so a change to the list has to be repeated in each
            ' copy.
            DxfText(I + 01) = "102"
            DxfText(I + 02) = "{ACAD_REACTORS"
            DxfText(I + 03) = "330"
            DxfText(I + 04) = "C9"
            DxfText(I + 05) = "330"
            DxfText(I + 06) = "CA"
            DxfText(I + 07) = "330"
            DxfText(I + 08) = "CB"
            DxfText(I + 09) = "330"
            DxfText(I + 10) = "CC"
            DxfText(I + 11) = "330"
            DxfText(I + 12) = "D4"
            DxfText(I + 13) = "330"
            DxfText(I + 14) = "D5"
            DxfText(I + 15) = "330"
            DxfText(I + 16) = "D6"
            DxfText(I + 17) = "330"
            DxfText(I + 18) = "D7"
            DxfText(I + 19) = "102"
            DxfText(I + 20) = "}"
            I += 20
        End If
        DxfText(I + 1) = "330"
        DxfText(I + 2) = "A"
        DxfText(I + 3) = "100"
        DxfText(I + 4) = "AcDbSymbolTableRecord"
        DxfText(I + 5) = "100"
        DxfText(I + 6) = "AcDbDimStyleTableRecord"
        DxfText(I + 7) = "2"
        DxfText(I + 8) = "纵断面"
        DxfText(I + 9) = "70"
        DxfText(I + 10) = "0"
        DxfText(I + 11) = "41"
        DxfText(I + 12) = CTR.ArrowSize
        DxfText(I + 13) = "42"
        DxfText(I + 14) = CTR.DimOffset
        DxfText(I + 15) = "43"
        DxfText(I + 16) = "3.75"
        DxfText(I + 17) = "44"
        DxfText(I + 18) = CTR.DimExtend
        DxfText(I + 19) = "46"
        DxfText(I + 20) = "1.25"
        DxfText(I + 21) = "73"
        DxfText(I + 22) = "0"
        DxfText(I + 23) = "74"
        DxfText(I + 24) = "0"
        DxfText(I + 25) = "77"
        DxfText(I + 26) = "1"
        DxfText(I + 27) = "78"
        DxfText(I + 28) = "8"
        DxfText(I + 29) = "140"
        DxfText(I + 30) = CTR.DimTextH
        DxfText(I + 31) = "141"
        DxfText(I + 32) = "2.5"
        DxfText(I + 33) = "143"
        DxfText(I + 34) = "1"
        DxfText(I + 35) = "144"
        CTR.DimStyle = "纵断面"
        DxfText(I + 36) = CTR.LongScaleFactor
        DxfText(I + 37) = "147"
        DxfText(I + 38) = "0.3"
        DxfText(I + 39) = "171"
        DxfText(I + 40) = "3"
        DxfText(I + 41) = "172"
        DxfText(I + 42) = "1"
        DxfText(I + 43) = "176"
        DxfText(I + 44) = CTR.SysData.Data.DimIndex
        DxfText(I + 45) = "177"
        DxfText(I + 46) = CTR.SysData.Data.DimIndex
        DxfText(I + 47) = "178"
        DxfText(I + 48) = CTR.SysData.Data.TextIndex
        DxfText(I + 49) = "271"
        DxfText(I + 50) = CTR.DecimalNum
        DxfText(I + 51) = "272"
        DxfText(I + 52) = CTR.DecimalNum
        DxfText(I + 53) = "274"
        DxfText(I + 54) = "3"
        DxfText(I + 55) = "278"
        DxfText(I + 56) = "46"
        DxfText(I + 57) = "279"
        DxfText(I + 58) = "2"
        DxfText(I + 59) = "283"
        DxfText(I + 60) = "0"
        DxfText(I + 61) = "284"
        DxfText(I + 62) = "8"
        DxfText(I + 63) = "340"
        DxfText(I + 64) = "94"
        I += 64
        If CTR.ArrowBlock <> "" Then
            DxfText(I + 1) = "341"
            DxfText(I + 2) = "9D"
            DxfText(I + 3) = "342"
            DxfText(I + 4) = "9D"
            I += 4
        End If
        DxfText(I + 1) = "0"
        DxfText(I + 2) = "DIMSTYLE"
        DxfText(I + 3) = "105"
        DxfText(I + 4) = "A2"
        I += 4
        ' This test compares for exactly "ARR-1", while the pointer test above checks only for a
        ' non-empty name. With a name such as Oblique, this record gets 341/342 pointers but no
        ' reactor list.
        If CTR.ArrowBlock = "ARR-1" Then
            DxfText(I + 01) = "102"
            DxfText(I + 02) = "{ACAD_REACTORS"
            DxfText(I + 03) = "330"
            DxfText(I + 04) = "C9"
            DxfText(I + 05) = "330"
            DxfText(I + 06) = "CA"
            DxfText(I + 07) = "330"
            DxfText(I + 08) = "CB"
            DxfText(I + 09) = "330"
            DxfText(I + 10) = "CC"
            DxfText(I + 11) = "330"
            DxfText(I + 12) = "D4"
            DxfText(I + 13) = "330"
            DxfText(I + 14) = "D5"
            DxfText(I + 15) = "330"
            DxfText(I + 16) = "D6"
            DxfText(I + 17) = "330"
            DxfText(I + 18) = "D7"
            DxfText(I + 19) = "102"
            DxfText(I + 20) = "}"
            I += 20
        End If
        DxfText(I + 1) = "330"
        DxfText(I + 2) = "A"
        DxfText(I + 3) = "100"
        DxfText(I + 4) = "AcDbSymbolTableRecord"
        DxfText(I + 5) = "100"
        DxfText(I + 6) = "AcDbDimStyleTableRecord"
        DxfText(I + 7) = "2"
        ' 平面 reads PlaneScaleFactor after setting DimStyle to 平面, the same pair of steps the
        ' ISO-25 record uses. Its 144 value is therefore taken the same way as that record's.
        DxfText(I + 8) = "平面"
        DxfText(I + 9) = "70"
        DxfText(I + 10) = "0"
        DxfText(I + 11) = "41"
        DxfText(I + 12) = CTR.ArrowSize
        DxfText(I + 13) = "42"
        DxfText(I + 14) = CTR.DimOffset
        DxfText(I + 15) = "43"
        DxfText(I + 16) = "3.75"
        DxfText(I + 17) = "44"
        DxfText(I + 18) = CTR.DimExtend
        DxfText(I + 19) = "46"
        DxfText(I + 20) = "1.25"
        DxfText(I + 21) = "73"
        DxfText(I + 22) = "0"
        DxfText(I + 23) = "74"
        DxfText(I + 24) = "0"
        DxfText(I + 25) = "77"
        DxfText(I + 26) = "1"
        DxfText(I + 27) = "78"
        DxfText(I + 28) = "8"
        DxfText(I + 29) = "140"
        DxfText(I + 30) = CTR.DimTextH
        DxfText(I + 31) = "141"
        DxfText(I + 32) = "2.5"
        DxfText(I + 33) = "143"
        DxfText(I + 34) = "1"
        DxfText(I + 35) = "144"
        CTR.DimStyle = "平面"
        DxfText(I + 36) = CTR.PlaneScaleFactor
        DxfText(I + 37) = "147"
        DxfText(I + 38) = "0.3"
        DxfText(I + 39) = "171"
        DxfText(I + 40) = "3"
        DxfText(I + 41) = "172"
        DxfText(I + 42) = "1"
        DxfText(I + 43) = "176"
        DxfText(I + 44) = CTR.SysData.Data.DimIndex
        DxfText(I + 45) = "177"
        DxfText(I + 46) = CTR.SysData.Data.DimIndex
        DxfText(I + 47) = "178"
        DxfText(I + 48) = CTR.SysData.Data.TextIndex
        DxfText(I + 49) = "271"
        DxfText(I + 50) = CTR.DecimalNum
        DxfText(I + 51) = "272"
        DxfText(I + 52) = CTR.DecimalNum
        DxfText(I + 53) = "274"
        DxfText(I + 54) = "3"
        DxfText(I + 55) = "278"
        DxfText(I + 56) = "46"
        DxfText(I + 57) = "279"
        DxfText(I + 58) = "2"
        DxfText(I + 59) = "283"
        DxfText(I + 60) = "0"
        DxfText(I + 61) = "284"
        DxfText(I + 62) = "8"
        DxfText(I + 63) = "340"
        DxfText(I + 64) = "94"
        I += 64
        If CTR.ArrowBlock <> "" Then
            DxfText(I + 1) = "341"
            DxfText(I + 2) = "9D"
            DxfText(I + 3) = "342"
            DxfText(I + 4) = "9D"
            I += 4
        End If
        DxfText(I + 1) = "0"
        DxfText(I + 2) = "DIMSTYLE"
        DxfText(I + 3) = "105"
        DxfText(I + 4) = "A3"
        I += 4
        If CTR.ArrowBlock = "ARR-1" Then
            DxfText(I + 01) = "102"
            DxfText(I + 02) = "{ACAD_REACTORS"
            DxfText(I + 03) = "330"
            DxfText(I + 04) = "C9"
            DxfText(I + 05) = "330"
            DxfText(I + 06) = "CA"
            DxfText(I + 07) = "330"
            DxfText(I + 08) = "CB"
            DxfText(I + 09) = "330"
            DxfText(I + 10) = "CC"
            DxfText(I + 11) = "330"
            DxfText(I + 12) = "D4"
            DxfText(I + 13) = "330"
            DxfText(I + 14) = "D5"
            DxfText(I + 15) = "330"
            DxfText(I + 16) = "D6"
            DxfText(I + 17) = "330"
            DxfText(I + 18) = "D7"
            DxfText(I + 19) = "102"
            DxfText(I + 20) = "}"
            I += 20
        End If
        DxfText(I + 1) = "330"
        DxfText(I + 2) = "A"
        DxfText(I + 3) = "100"
        DxfText(I + 4) = "AcDbSymbolTableRecord"
        DxfText(I + 5) = "100"
        DxfText(I + 6) = "AcDbDimStyleTableRecord"
        DxfText(I + 7) = "2"
        DxfText(I + 8) = "横断面"
        DxfText(I + 9) = "70"
        DxfText(I + 10) = "0"
        DxfText(I + 11) = "41"
        DxfText(I + 12) = CTR.ArrowSize
        DxfText(I + 13) = "42"
        DxfText(I + 14) = CTR.DimOffset
        DxfText(I + 15) = "43"
        DxfText(I + 16) = "3.75"
        DxfText(I + 17) = "44"
        DxfText(I + 18) = CTR.DimExtend
        DxfText(I + 19) = "46"
        DxfText(I + 20) = "1.25"
        DxfText(I + 21) = "73"
        DxfText(I + 22) = "0"
        DxfText(I + 23) = "74"
        DxfText(I + 24) = "0"
        DxfText(I + 25) = "77"
        DxfText(I + 26) = "1"
        DxfText(I + 27) = "78"
        DxfText(I + 28) = "8"
        DxfText(I + 29) = "140"
        DxfText(I + 30) = CTR.DimTextH
        DxfText(I + 31) = "141"
        DxfText(I + 32) = "2.5"
        DxfText(I + 33) = "143"
        DxfText(I + 34) = "1"
        DxfText(I + 35) = "144"
        ' 横断面 takes SectionScaleFactor, again with DimStyle set first, so the property reads under
        ' the matching style name.
        CTR.DimStyle = "横断面"
        DxfText(I + 36) = CTR.SectionScaleFactor
        DxfText(I + 37) = "147"
        DxfText(I + 38) = "0.3"
        DxfText(I + 39) = "171"
        DxfText(I + 40) = "3"
        DxfText(I + 41) = "172"
        DxfText(I + 42) = "1"
        DxfText(I + 43) = "176"
        DxfText(I + 44) = CTR.SysData.Data.DimIndex
        DxfText(I + 45) = "177"
        DxfText(I + 46) = CTR.SysData.Data.DimIndex
        DxfText(I + 47) = "178"
        DxfText(I + 48) = CTR.SysData.Data.TextIndex
        DxfText(I + 49) = "271"
        DxfText(I + 50) = CTR.DecimalNum
        DxfText(I + 51) = "272"
        DxfText(I + 52) = CTR.DecimalNum
        DxfText(I + 53) = "274"
        DxfText(I + 54) = "3"
        DxfText(I + 55) = "278"
        DxfText(I + 56) = "46"
        DxfText(I + 57) = "279"
        DxfText(I + 58) = "2"
        DxfText(I + 59) = "283"
        DxfText(I + 60) = "0"
        DxfText(I + 61) = "284"
        DxfText(I + 62) = "8"
        DxfText(I + 63) = "340"
        DxfText(I + 64) = "94"
        I += 64
        If CTR.ArrowBlock <> "" Then
            DxfText(I + 1) = "341"
            DxfText(I + 2) = "9D"
            DxfText(I + 3) = "342"
            DxfText(I + 4) = "9D"
            I += 4
        End If
        ' The 大样1 record is written without an ACAD_REACTORS group, even when the arrow block is
        ' ARR-1.
        DxfText(I + 1) = "0"
        DxfText(I + 2) = "DIMSTYLE"
        DxfText(I + 3) = "105"
        DxfText(I + 4) = "A4"
        DxfText(I + 5) = "330"
        DxfText(I + 6) = "A"
        DxfText(I + 7) = "100"
        DxfText(I + 8) = "AcDbSymbolTableRecord"
        DxfText(I + 9) = "100"
        DxfText(I + 10) = "AcDbDimStyleTableRecord"
        DxfText(I + 11) = "2"
        DxfText(I + 12) = "大样1"
        DxfText(I + 13) = "70"
        DxfText(I + 14) = "0"
        DxfText(I + 15) = "41"
        DxfText(I + 16) = CTR.ArrowSize
        DxfText(I + 17) = "42"
        DxfText(I + 18) = CTR.DimOffset
        DxfText(I + 19) = "43"
        DxfText(I + 20) = "3.75"
        DxfText(I + 21) = "44"
        DxfText(I + 22) = CTR.DimExtend
        DxfText(I + 23) = "46"
        DxfText(I + 24) = "1.25"
        DxfText(I + 25) = "73"
        DxfText(I + 26) = "0"
        DxfText(I + 27) = "74"
        DxfText(I + 28) = "0"
        DxfText(I + 29) = "77"
        DxfText(I + 30) = "1"
        DxfText(I + 31) = "78"
        DxfText(I + 32) = "8"
        DxfText(I + 33) = "140"
        DxfText(I + 34) = CTR.DimTextH
        DxfText(I + 35) = "141"
        DxfText(I + 36) = "2.5"
        DxfText(I + 37) = "143"
        DxfText(I + 38) = "1"
        DxfText(I + 39) = "144"
        CTR.DimStyle = "大样1"
        DxfText(I + 40) = CTR.DetailScaleFactor1
        DxfText(I + 41) = "147"
        DxfText(I + 42) = "0.3"
        DxfText(I + 43) = "171"
        DxfText(I + 44) = "3"
        DxfText(I + 45) = "172"
        DxfText(I + 46) = "1"
        DxfText(I + 47) = "176"
        DxfText(I + 48) = CTR.SysData.Data.DimIndex
        DxfText(I + 49) = "177"
        DxfText(I + 50) = CTR.SysData.Data.DimIndex
        DxfText(I + 51) = "178"
        DxfText(I + 52) = CTR.SysData.Data.TextIndex
        DxfText(I + 53) = "271"
        DxfText(I + 54) = CTR.DecimalNum
        DxfText(I + 55) = "272"
        DxfText(I + 56) = CTR.DecimalNum
        DxfText(I + 57) = "274"
        DxfText(I + 58) = "3"
        DxfText(I + 59) = "278"
        DxfText(I + 60) = "46"
        DxfText(I + 61) = "279"
        DxfText(I + 62) = "2"
        DxfText(I + 63) = "283"
        DxfText(I + 64) = "0"
        DxfText(I + 65) = "284"
        DxfText(I + 66) = "8"
        DxfText(I + 67) = "340"
        DxfText(I + 68) = "94"
        i += 68
        If CTR.ArrowBlock <> "" Then
            DxfText(I + 1) = "341"
            DxfText(I + 2) = "9D"
            DxfText(I + 3) = "342"
            DxfText(I + 4) = "9D"
            I += 4
        End If
        DxfText(I + 1) = "0"
        DxfText(I + 2) = "DIMSTYLE"
        DxfText(I + 3) = "105"
        DxfText(I + 4) = "A5"
        I += 4
        If CTR.ArrowBlock = "ARR-1" Then
            DxfText(I + 01) = "102"
            DxfText(I + 02) = "{ACAD_REACTORS"
            DxfText(I + 03) = "330"
            DxfText(I + 04) = "C9"
            DxfText(I + 05) = "330"
            DxfText(I + 06) = "CA"
            DxfText(I + 07) = "330"
            DxfText(I + 08) = "CB"
            DxfText(I + 09) = "330"
            DxfText(I + 10) = "CC"
            DxfText(I + 11) = "330"
            DxfText(I + 12) = "D4"
            DxfText(I + 13) = "330"
            DxfText(I + 14) = "D5"
            DxfText(I + 15) = "330"
            DxfText(I + 16) = "D6"
            DxfText(I + 17) = "330"
            DxfText(I + 18) = "D7"
            DxfText(I + 19) = "102"
            DxfText(I + 20) = "}"
            I += 20
        End If
        DxfText(I + 1) = "330"
        DxfText(I + 2) = "A"
        DxfText(I + 3) = "100"
        DxfText(I + 4) = "AcDbSymbolTableRecord"
        DxfText(I + 5) = "100"
        DxfText(I + 6) = "AcDbDimStyleTableRecord"
        DxfText(I + 7) = "2"
        ' 大样2 goes back to the common layout: header, I += 4, optional reactors, then the body at
        ' I + 1 to I + 64.
        DxfText(I + 8) = "大样2"
        DxfText(I + 9) = "70"
        DxfText(I + 10) = "0"
        DxfText(I + 11) = "41"
        DxfText(I + 12) = CTR.ArrowSize
        DxfText(I + 13) = "42"
        DxfText(I + 14) = CTR.DimOffset
        DxfText(I + 15) = "43"
        DxfText(I + 16) = "3.75"
        DxfText(I + 17) = "44"
        DxfText(I + 18) = CTR.DimExtend
        DxfText(I + 19) = "46"
        DxfText(I + 20) = "1.25"
        DxfText(I + 21) = "73"
        DxfText(I + 22) = "0"
        DxfText(I + 23) = "74"
        DxfText(I + 24) = "0"
        DxfText(I + 25) = "77"
        DxfText(I + 26) = "1"
        DxfText(I + 27) = "78"
        DxfText(I + 28) = "8"
        DxfText(I + 29) = "140"
        DxfText(I + 30) = CTR.DimTextH
        DxfText(I + 31) = "141"
        DxfText(I + 32) = "2.5"
        DxfText(I + 33) = "143"
        DxfText(I + 34) = "1"
        DxfText(I + 35) = "144"
        CTR.DimStyle = "大样2"
        ' Each of the two detail styles reads its own factor property, DetailScaleFactor1 or
        ' DetailScaleFactor2, after DimStyle is set to that style's name.
        DxfText(I + 36) = CTR.DetailScaleFactor2
        DxfText(I + 37) = "147"
        DxfText(I + 38) = "0.3"
        DxfText(I + 39) = "171"
        DxfText(I + 40) = "3"
        DxfText(I + 41) = "172"
        DxfText(I + 42) = "1"
        DxfText(I + 43) = "176"
        DxfText(I + 44) = CTR.SysData.Data.DimIndex
        DxfText(I + 45) = "177"
        DxfText(I + 46) = CTR.SysData.Data.DimIndex
        DxfText(I + 47) = "178"
        DxfText(I + 48) = CTR.SysData.Data.TextIndex
        DxfText(I + 49) = "271"
        DxfText(I + 50) = CTR.DecimalNum
        DxfText(I + 51) = "272"
        DxfText(I + 52) = CTR.DecimalNum
        DxfText(I + 53) = "274"
        DxfText(I + 54) = "3"
        DxfText(I + 55) = "278"
        DxfText(I + 56) = "46"
        DxfText(I + 57) = "279"
        DxfText(I + 58) = "2"
        DxfText(I + 59) = "283"
        DxfText(I + 60) = "0"
        DxfText(I + 61) = "284"
        DxfText(I + 62) = "8"
        DxfText(I + 63) = "340"
        DxfText(I + 64) = "94"
        I += 64
        If CTR.ArrowBlock <> "" Then
            DxfText(I + 01) = "341"
            DxfText(I + 02) = "9D"
            DxfText(I + 03) = "342"
            DxfText(I + 04) = "9D"
            I += 4
        End If
        DxfText(I + 1) = "0"
        DxfText(I + 2) = "DIMSTYLE"
        DxfText(I + 3) = "105"
        DxfText(I + 4) = "A6"
        I += 4
        If CTR.ArrowBlock = "ARR-1" Then
            DxfText(I + 01) = "102"
            DxfText(I + 02) = "{ACAD_REACTORS"
            DxfText(I + 03) = "330"
            DxfText(I + 04) = "C9"
            DxfText(I + 05) = "330"
            DxfText(I + 06) = "CA"
            DxfText(I + 07) = "330"
            DxfText(I + 08) = "CB"
            DxfText(I + 09) = "330"
            DxfText(I + 10) = "CC"
            DxfText(I + 11) = "330"
            DxfText(I + 12) = "D4"
            DxfText(I + 13) = "330"
            DxfText(I + 14) = "D5"
            DxfText(I + 15) = "330"
            DxfText(I + 16) = "D6"
            DxfText(I + 17) = "330"
            DxfText(I + 18) = "D7"
            DxfText(I + 19) = "102"
            DxfText(I + 20) = "}"
            I += 20
        End If
        DxfText(I + 1) = "330"
        DxfText(I + 2) = "A"
        DxfText(I + 3) = "100"
        DxfText(I + 4) = "AcDbSymbolTableRecord"
        DxfText(I + 5) = "100"
        DxfText(I + 6) = "AcDbDimStyleTableRecord"
        DxfText(I + 7) = "2"
        DxfText(I + 8) = "立面图"
        DxfText(I + 9) = "70"
        DxfText(I + 10) = "0"
        DxfText(I + 11) = "41"
        DxfText(I + 12) = CTR.ArrowSize
        DxfText(I + 13) = "42"
        DxfText(I + 14) = CTR.DimOffset
        DxfText(I + 15) = "43"
        DxfText(I + 16) = "3.75"
        DxfText(I + 17) = "44"
        DxfText(I + 18) = CTR.DimExtend
        DxfText(I + 19) = "46"
        DxfText(I + 20) = "1.25"
        DxfText(I + 21) = "73"
        DxfText(I + 22) = "0"
        DxfText(I + 23) = "74"
        DxfText(I + 24) = "0"
        DxfText(I + 25) = "77"
        DxfText(I + 26) = "1"
        DxfText(I + 27) = "78"
        DxfText(I + 28) = "8"
        DxfText(I + 29) = "140"
        DxfText(I + 30) = CTR.DimTextH
        DxfText(I + 31) = "141"
        DxfText(I + 32) = "2.5"
        DxfText(I + 33) = "143"
        DxfText(I + 34) = "1"
        DxfText(I + 35) = "144"
        CTR.DimStyle = "立面图"
        ' The 立面图 record takes LateralScaleFactor. The pairing of style name and property is fixed
        ' in code, so renaming a style means updating both the name at I + 8 and the DimStyle
        ' string.
        DxfText(I + 36) = CTR.LateralScaleFactor
        DxfText(I + 37) = "147"
        DxfText(I + 38) = "0.3"
        DxfText(I + 39) = "171"
        DxfText(I + 40) = "3"
        DxfText(I + 41) = "172"
        DxfText(I + 42) = "1"
        DxfText(I + 43) = "176"
        DxfText(I + 44) = CTR.SysData.Data.DimIndex
        DxfText(I + 45) = "177"
        DxfText(I + 46) = CTR.SysData.Data.DimIndex
        DxfText(I + 47) = "178"
        DxfText(I + 48) = CTR.SysData.Data.TextIndex
        DxfText(I + 49) = "271"
        DxfText(I + 50) = CTR.DecimalNum
        DxfText(I + 51) = "272"
        DxfText(I + 52) = CTR.DecimalNum
        DxfText(I + 53) = "274"
        DxfText(I + 54) = "3"
        DxfText(I + 55) = "278"
        DxfText(I + 56) = "46"
        DxfText(I + 57) = "279"
        DxfText(I + 58) = "2"
        DxfText(I + 59) = "283"
        DxfText(I + 60) = "0"
        DxfText(I + 61) = "284"
        DxfText(I + 62) = "8"
        DxfText(I + 63) = "340"
        DxfText(I + 64) = "94"
        I += 64
        If CTR.ArrowBlock <> "" Then
            DxfText(I + 1) = "341"
            DxfText(I + 2) = "9D"
            DxfText(I + 3) = "342"
            DxfText(I + 4) = "9D"
            I += 4
        End If
        DxfText(I + 1) = "0"
        DxfText(I + 2) = "DIMSTYLE"
        DxfText(I + 3) = "105"
        DxfText(I + 4) = "A7"
        I += 4
        If CTR.ArrowBlock = "ARR-1" Then
            DxfText(I + 01) = "102"
            DxfText(I + 02) = "{ACAD_REACTORS"
            DxfText(I + 03) = "330"
            DxfText(I + 04) = "C9"
            DxfText(I + 05) = "330"
            DxfText(I + 06) = "CA"
            DxfText(I + 07) = "330"
            DxfText(I + 08) = "CB"
            DxfText(I + 09) = "330"
            DxfText(I + 10) = "CC"
            DxfText(I + 11) = "330"
            DxfText(I + 12) = "D4"
            DxfText(I + 13) = "330"
            DxfText(I + 14) = "D5"
            DxfText(I + 15) = "330"
            DxfText(I + 16) = "D6"
            DxfText(I + 17) = "330"
            DxfText(I + 18) = "D7"
            DxfText(I + 19) = "102"
            DxfText(I + 20) = "}"
            I += 20
        End If
        DxfText(I + 1) = "330"
        DxfText(I + 2) = "A"
        DxfText(I + 3) = "100"
        DxfText(I + 4) = "AcDbSymbolTableRecord"
        DxfText(I + 5) = "100"
        DxfText(I + 6) = "AcDbDimStyleTableRecord"
        DxfText(I + 7) = "2"
        DxfText(I + 8) = "桥型图"
        DxfText(I + 9) = "70"
        DxfText(I + 10) = "0"
        DxfText(I + 11) = "41"
        DxfText(I + 12) = CTR.ArrowSize
        DxfText(I + 13) = "42"
        DxfText(I + 14) = CTR.DimOffset
        DxfText(I + 15) = "43"
        DxfText(I + 16) = "3.75"
        DxfText(I + 17) = "44"
        DxfText(I + 18) = CTR.DimExtend
        DxfText(I + 19) = "46"
        DxfText(I + 20) = "1.25"
        DxfText(I + 21) = "73"
        DxfText(I + 22) = "0"
        DxfText(I + 23) = "74"
        DxfText(I + 24) = "0"
        DxfText(I + 25) = "77"
        DxfText(I + 26) = "1"
        DxfText(I + 27) = "78"
        DxfText(I + 28) = "8"
        DxfText(I + 29) = "140"
        DxfText(I + 30) = CTR.DimTextH
        DxfText(I + 31) = "141"
        DxfText(I + 32) = "2.5"
        DxfText(I + 33) = "143"
        DxfText(I + 34) = "1"
        DxfText(I + 35) = "144"
        CTR.DimStyle = "桥型图"
        ' 桥型图 is the last of the eight records and reads OverAllScaleFactor. Together with ISO-25
        ' and the six records before this one, it makes up the count of 8 in the table header.
        DxfText(I + 36) = CTR.OverAllScaleFactor
        DxfText(I + 37) = "147"
        DxfText(I + 38) = "0.3"
        DxfText(I + 39) = "171"
        DxfText(I + 40) = "3"
        DxfText(I + 41) = "172"
        DxfText(I + 42) = "1"
        DxfText(I + 43) = "176"
        DxfText(I + 44) = CTR.SysData.Data.DimIndex
        DxfText(I + 45) = "177"
        DxfText(I + 46) = CTR.SysData.Data.DimIndex
        DxfText(I + 47) = "178"
        DxfText(I + 48) = CTR.SysData.Data.TextIndex
        DxfText(I + 49) = "271"
        DxfText(I + 50) = CTR.DecimalNum
        DxfText(I + 51) = "272"
        DxfText(I + 52) = CTR.DecimalNum
        DxfText(I + 53) = "274"
        DxfText(I + 54) = "3"
        DxfText(I + 55) = "278"
        DxfText(I + 56) = "46"
        DxfText(I + 57) = "279"
        DxfText(I + 58) = "2"
        DxfText(I + 59) = "283"
        DxfText(I + 60) = "0"
        DxfText(I + 61) = "284"
        DxfText(I + 62) = "8"
        DxfText(I + 63) = "340"
        DxfText(I + 64) = "94"
        I += 64
        If CTR.ArrowBlock <> "" Then
            DxfText(I + 1) = "341"
            DxfText(I + 2) = "9D"
            DxfText(I + 3) = "342"
            DxfText(I + 4) = "9D"
            I += 4
        End If
        ' This closes the DIMSTYLE table.
        DxfText(I + 1) = "0"
        DxfText(I + 2) = "ENDTAB"
        DxfText(I + 3) = "0"
        ' A new TABLE header follows ENDTAB at once. Between tables there are no other groups, so
        ' each TABLE/ENDTAB pair stays balanced.
        DxfText(I + 4) = "TABLE"
        DxfText(I + 5) = "2"
        ' The BLOCK_RECORD table has handle 1, and every block record below names 1 as its 330
        ' owner.
        DxfText(I + 6) = "BLOCK_RECORD"
        DxfText(I + 7) = "5"
        DxfText(I + 8) = "1"
        DxfText(I + 9) = "330"
        DxfText(I + 10) = "0"
        DxfText(I + 11) = "100"
        DxfText(I + 12) = "AcDbSymbolTable"
        DxfText(I + 13) = "70"
        DxfText(I + 14) = "5"
        DxfText(I + 15) = "0"
        ' Each space block record takes exactly 14 slots: the 0/BLOCK_RECORD pair, handle, owner,
        ' two subclass markers, name and layout pointer. Their handles are 1F, 50 and 55.
        DxfText(I + 16) = "BLOCK_RECORD"
        DxfText(I + 17) = "5"
        DxfText(I + 18) = "1F"
        DxfText(I + 19) = "330"
        DxfText(I + 20) = "1"
        DxfText(I + 21) = "100"
        DxfText(I + 22) = "AcDbSymbolTableRecord"
        DxfText(I + 23) = "100"
        DxfText(I + 24) = "AcDbBlockTableRecord"
        DxfText(I + 25) = "2"
        ' 340 links each space block record to its layout by handle (22, 51, 56 for model space
        ' and the two paper spaces).
        DxfText(I + 26) = "*Model_Space"
        DxfText(I + 27) = "340"
        DxfText(I + 28) = "22"
        DxfText(I + 29) = "0"
        DxfText(I + 30) = "BLOCK_RECORD"
        DxfText(I + 31) = "5"
        DxfText(I + 32) = "50"
        DxfText(I + 33) = "330"
        DxfText(I + 34) = "1"
        DxfText(I + 35) = "100"
        DxfText(I + 36) = "AcDbSymbolTableRecord"
        DxfText(I + 37) = "100"
        DxfText(I + 38) = "AcDbBlockTableRecord"
        DxfText(I + 39) = "2"
        DxfText(I + 40) = "*Paper_Space"
        DxfText(I + 41) = "340"
        DxfText(I + 42) = "51"
        DxfText(I + 43) = "0"
        DxfText(I + 44) = "BLOCK_RECORD"
        DxfText(I + 45) = "5"
        DxfText(I + 46) = "55"
        DxfText(I + 47) = "330"
        DxfText(I + 48) = "1"
        DxfText(I + 49) = "100"
        DxfText(I + 50) = "AcDbSymbolTableRecord"
        DxfText(I + 51) = "100"
        DxfText(I + 52) = "AcDbBlockTableRecord"
        DxfText(I + 53) = "2"
        DxfText(I + 54) = "*Paper_Space0"
        DxfText(I + 55) = "340"
        DxfText(I + 56) = "56"
        I += 56
        ' This is the arrow block record with handle 9D, the target of every 341/342 pointer
        ' above. ARR-1 keeps its name and any other name gets a leading underscore, e.g. Oblique
        ' becomes _Oblique. Its 340 layout handle is 0.
        If CTR.ArrowBlock <> "" Then
            DxfText(I + 1) = "0"
            DxfText(I + 2) = "BLOCK_RECORD"
            DxfText(I + 3) = "5"
            DxfText(I + 4) = "9D"
            DxfText(I + 5) = "330"
            DxfText(I + 6) = "1"
            DxfText(I + 7) = "100"
            DxfText(I + 8) = "AcDbSymbolTableRecord"
            DxfText(I + 9) = "100"
            DxfText(I + 10) = "AcDbBlockTableRecord"
            DxfText(I + 11) = "2"
            If CTR.ArrowBlock = "ARR-1" Then
                DxfText(I + 12) = CTR.ArrowBlock
            Else
                DxfText(I + 12) = "_" & CTR.ArrowBlock
            End If
            DxfText(I + 13) = "340"
            DxfText(I + 14) = "0"
            I += 14
        End If

        ' This trims the 10001-slot buffer to the last filled index before anything is appended.
        ' Without it, empty slots would sit between this part and the appended arrays.
        ReDim Preserve DxfText(I)
        ' Arrays are appended in call order, which is their order in the file. None of the lines
        ' written above closes the BLOCK_RECORD table, so the first appended array follows
        ' directly inside it.
        Temp = GetDI6()
        J = UBound(DxfText)
        K = UBound(Temp)
        ' This grows the array by exactly Temp's length and copies Temp after the last element.
        ' For example, J = 999 with a 50-item Temp (K = 49) gives an upper bound of 1049 and fills
        ' slots 1000 to 1049. A zero-length Temp gives K = -1 and leaves the size unchanged; a
        ' Temp of Nothing makes UBound throw.
        ReDim Preserve DxfText(J + K + 1)
        ' The target index J + 1 is the first slot that the ReDim above added. The new upper bound
        ' leaves exactly Temp.Length slots from there to the end, so the copy fills the new space
        ' completely.
        Temp.CopyTo(DxfText, J + 1)

        ' Each later append repeats the same four steps. J is read again from the array that was
        ' just grown, so each new array starts right after the previous one and nothing written
        ' earlier is overwritten.
        Temp = GetDI8()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDI10()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDI12()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        ' The same append steps continue for the GetDII arrays. Only the call order matters,
        ' because it fixes where each array sits in the output.
        Temp = GetDII12()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDII14()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDII16()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDII18()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDII20()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDII22()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDII25()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDII28()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDII32()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDII36()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        Temp = GetDII40()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        ' This is the last of the sixteen appends, so the returned array ends with whatever
        ' GetDII50 returns.
        Temp = GetDII50()
        J = UBound(DxfText)
        K = UBound(Temp)
        ReDim Preserve DxfText(J + K + 1)
        Temp.CopyTo(DxfText, J + 1)

        ' The returned length is the trimmed record part, 672 or 838 slots in the two cases traced
        ' above, plus the combined length of the sixteen appended arrays.
        Return DxfText

        End Using
    End Function
End Class
