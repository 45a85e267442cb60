' Builds fixed arrays of DXF group-code/value pairs, with each even index holding a group code and
' the next odd index its value. Three functions each emit one block definition made of a BLOCK
' header, a LINE, a TEXT label and ENDBLK. Each block is sized from the control's DimTextH and
' coloured from its text colour index. StartENTITIES closes the open section, so its output
' belongs after the block arrays.
Partial Public Class Files
    ''' <summary>
    ''' Returns 94 strings holding 47 code/value pairs. Adding a field means resizing the array and
    ''' shifting every later index so the pairing stays intact.
    ''' </summary>
    Public Shared Function GetFII36(ByVal ctr As Entity.ControlDWG) As String()
        Dim str(93) As String
        ' Group 5 is the record's handle and 330 its owner. The block and its records use the
        ' consecutive handles 957 to 960, all owned by 836.
        str(0) = "0" : str(1) = "BLOCK" : str(2) = "5" : str(3) = Hex(957) : str(4) = "330" : str(5) = Hex(836)
        str(6) = "100" : str(7) = "AcDbEntity" : str(8) = "8" : str(9) = "Text" : str(10) = "100" : str(11) = "AcDbBlockBegin"
        str(12) = "2" : str(13) = "FII36" : str(14) = "70" : str(15) = "0"
        str(16) = "10" : str(17) = "0" : str(18) = "20" : str(19) = "0" : str(20) = "30" : str(21) = "0" : str(22) = "3" : str(23) = "FII36"
        ' The empty group 1 value ends the block header, and the LINE record begins at index 26.
        str(24) = "1" : str(25) = "" : str(26) = "0" : str(27) = "LINE" : str(28) = "5" : str(29) = Hex(958) : str(30) = "330" : str(31) = Hex(836)
        str(32) = "100" : str(33) = "AcDbEntity" : str(34) = "8" : str(35) = "Text" : str(36) = "62" : str(37) = ctr.SysData.Data.TextIndex
        ' The line lies on y = 0 and spans 0.19 to 0.57 of the text height, which is 0.75 ×
        ' DimTextH. With DimTextH = 2.5, the text is 1.875 high and the line runs from x = 0.35625
        ' to x = 1.06875.
        str(38) = "100" : str(39) = "AcDbLine" : str(40) = "10" : str(41) = 0.19 * ctr.DimTextH * 0.75 : str(42) = "20" : str(43) = "0" : str(44) = "30" : str(45) = "0"
        str(46) = "11" : str(47) = 0.57 * ctr.DimTextH * 0.75 : str(48) = "21" : str(49) = "0" : str(50) = "31" : str(51) = "0"
        ' The TEXT record is inserted at the block origin, so the label and the line share one
        ' base point.
        str(52) = "0" : str(53) = "TEXT" : str(54) = "5" : str(55) = Hex(959) : str(56) = "330" : str(57) = Hex(836)
        str(58) = "100" : str(59) = "AcDbEntity" : str(60) = "8" : str(61) = "Text" : str(62) = "62" : str(63) = ctr.SysData.Data.TextIndex
        str(64) = "100" : str(65) = "AcDbText" : str(66) = "10" : str(67) = "0" : str(68) = "20" : str(69) = "0" : str(70) = "30" : str(71) = "0"
        ' The height uses the same 0.75 factor as the line ends, so both scale together. Group 41
        ' is a fixed width factor of 0.8.
        str(72) = "40" : str(73) = ctr.DimTextH * 0.75 : str(74) = "1" : str(75) = "F36" : str(76) = "41" : str(77) = "0.8"
        str(78) = "7" : str(79) = "Greeks" : str(80) = "100" : str(81) = "AcDbText"
        ' ENDBLK takes the last handle of the run and closes the definition opened at index 0.
        str(82) = "0" : str(83) = "ENDBLK" : str(84) = "5" : str(85) = Hex(960) : str(86) = "330" : str(87) = Hex(836)
        str(88) = "100" : str(89) = "AcDbEntity" : str(90) = "8" : str(91) = "Text" : str(92) = "100" : str(93) = "AcDbBlockEnd"
        '-----------------------------------------------------------------------------------------------
        GetFII36 = str
    End Function
    ''' <summary>
    ''' Same layout as GetFII36, differing only in name, label, handles 961 to 964 and owner 840. A
    ''' geometry change must be repeated in all three functions to keep the blocks consistent.
    ''' </summary>
    Public Shared Function GetFII40(ByVal ctr As Entity.ControlDWG) As String()
        Dim str(93) As String
        str(0) = "0" : str(1) = "BLOCK" : str(2) = "5" : str(3) = Hex(961) : str(4) = "330" : str(5) = Hex(840)
        str(6) = "100" : str(7) = "AcDbEntity" : str(8) = "8" : str(9) = "Text" : str(10) = "100" : str(11) = "AcDbBlockBegin"
        str(12) = "2" : str(13) = "FII40" : str(14) = "70" : str(15) = "0"
        str(16) = "10" : str(17) = "0" : str(18) = "20" : str(19) = "0" : str(20) = "30" : str(21) = "0" : str(22) = "3" : str(23) = "FII40"
        str(24) = "1" : str(25) = "" : str(26) = "0" : str(27) = "LINE" : str(28) = "5" : str(29) = Hex(962) : str(30) = "330" : str(31) = Hex(840)
        str(32) = "100" : str(33) = "AcDbEntity" : str(34) = "8" : str(35) = "Text" : str(36) = "62" : str(37) = ctr.SysData.Data.TextIndex
        str(38) = "100" : str(39) = "AcDbLine" : str(40) = "10" : str(41) = 0.19 * ctr.DimTextH * 0.75 : str(42) = "20" : str(43) = "0" : str(44) = "30" : str(45) = "0"
        str(46) = "11" : str(47) = 0.57 * ctr.DimTextH * 0.75 : str(48) = "21" : str(49) = "0" : str(50) = "31" : str(51) = "0"
        str(52) = "0" : str(53) = "TEXT" : str(54) = "5" : str(55) = Hex(963) : str(56) = "330" : str(57) = Hex(840)
        str(58) = "100" : str(59) = "AcDbEntity" : str(60) = "8" : str(61) = "Text" : str(62) = "62" : str(63) = ctr.SysData.Data.TextIndex
        str(64) = "100" : str(65) = "AcDbText" : str(66) = "10" : str(67) = "0" : str(68) = "20" : str(69) = "0" : str(70) = "30" : str(71) = "0"
        str(72) = "40" : str(73) = ctr.DimTextH * 0.75 : str(74) = "1" : str(75) = "F40" : str(76) = "41" : str(77) = "0.8"
        str(78) = "7" : str(79) = "Greeks" : str(80) = "100" : str(81) = "AcDbText"
        str(82) = "0" : str(83) = "ENDBLK" : str(84) = "5" : str(85) = Hex(964) : str(86) = "330" : str(87) = Hex(840)
        str(88) = "100" : str(89) = "AcDbEntity" : str(90) = "8" : str(91) = "Text" : str(92) = "100" : str(93) = "AcDbBlockEnd"
        '-----------------------------------------------------------------------------------------------
        GetFII40 = str
    End Function
    ''' <summary>
    ''' Same layout again, with handles 965 to 968 and owner 850. The three handle runs do not
    ''' overlap.
    ''' </summary>
    Public Shared Function GetFII50(ByVal ctr As Entity.ControlDWG) As String()
        Dim str(93) As String
        str(0) = "0" : str(1) = "BLOCK" : str(2) = "5" : str(3) = Hex(965) : str(4) = "330" : str(5) = Hex(850)
        str(6) = "100" : str(7) = "AcDbEntity" : str(8) = "8" : str(9) = "Text" : str(10) = "100" : str(11) = "AcDbBlockBegin"
        str(12) = "2" : str(13) = "FII50" : str(14) = "70" : str(15) = "0"
        str(16) = "10" : str(17) = "0" : str(18) = "20" : str(19) = "0" : str(20) = "30" : str(21) = "0" : str(22) = "3" : str(23) = "FII50"
        str(24) = "1" : str(25) = "" : str(26) = "0" : str(27) = "LINE" : str(28) = "5" : str(29) = Hex(966) : str(30) = "330" : str(31) = Hex(850)
        str(32) = "100" : str(33) = "AcDbEntity" : str(34) = "8" : str(35) = "Text" : str(36) = "62" : str(37) = ctr.SysData.Data.TextIndex
        str(38) = "100" : str(39) = "AcDbLine" : str(40) = "10" : str(41) = 0.19 * ctr.DimTextH * 0.75 : str(42) = "20" : str(43) = "0" : str(44) = "30" : str(45) = "0"
        str(46) = "11" : str(47) = 0.57 * ctr.DimTextH * 0.75 : str(48) = "21" : str(49) = "0" : str(50) = "31" : str(51) = "0"
        str(52) = "0" : str(53) = "TEXT" : str(54) = "5" : str(55) = Hex(967) : str(56) = "330" : str(57) = Hex(850)
        str(58) = "100" : str(59) = "AcDbEntity" : str(60) = "8" : str(61) = "Text" : str(62) = "62" : str(63) = ctr.SysData.Data.TextIndex
        str(64) = "100" : str(65) = "AcDbText" : str(66) = "10" : str(67) = "0" : str(68) = "20" : str(69) = "0" : str(70) = "30" : str(71) = "0"
        str(72) = "40" : str(73) = ctr.DimTextH * 0.75 : str(74) = "1" : str(75) = "F50" : str(76) = "41" : str(77) = "0.8"
        str(78) = "7" : str(79) = "Greeks" : str(80) = "100" : str(81) = "AcDbText"
        str(82) = "0" : str(83) = "ENDBLK" : str(84) = "5" : str(85) = Hex(968) : str(86) = "330" : str(87) = Hex(850)
        str(88) = "100" : str(89) = "AcDbEntity" : str(90) = "8" : str(91) = "Text" : str(92) = "100" : str(93) = "AcDbBlockEnd"
        '-----------------------------------------------------------------------------------------------
        GetFII50 = str
    End Function
    ''' <summary>
    ''' ENDSEC closes the section being written, then SECTION named ENTITIES (group 2) opens the
    ''' next one. This array therefore belongs right after the last block's ENDBLK.
    ''' </summary>
    Public Shared Function StartENTITIES() As String()
        Dim str(5) As String
        str(0) = "0" : str(1) = "ENDSEC"
        str(2) = "0" : str(3) = "SECTION"
        str(4) = "2" : str(5) = "ENTITIES"
        StartENTITIES = str

    End Function
End Class
