' Builds DXF block definitions as flat string arrays of alternating group codes and values, ready
' to be written line by line into a drawing's BLOCKS section. AddArrowBlock reads only the arrow
' name from the ControlDWG and returns one arrowhead block, drawn at unit size around the origin.
' The GetFI functions each return a block holding a single TEXT label, with its height taken from
' the dimension text height. Handles and owner handles are fixed integers written as hex text, so
' the caller has to keep these blocks from sharing handles with anything else it writes.
Partial Public Class Files

    ''' <summary>
    ''' Picks one of eight arrowhead shapes by exact match on CTR.ArrowBlock and returns its
    ''' BLOCK…ENDBLK pair list. Even indices hold DXF group codes and odd indices hold their values,
    ''' so the array length is always even and an inserted pair shifts every later index. Each
    ''' branch starts numbering handles at Hex(750), which is "2EE", so two results from this
    ''' function in one drawing would carry the same handles.
    ''' </summary>
    Public Shared Function AddArrowBlock(ByVal CTR As Entity.ControlDWG) As String()
        ' Stays Nothing when the name matches none of the branches, and that Nothing is what the
        ' caller receives.
        Dim arrow() As String = Nothing
        ' START NOME : _CLOSEDBLANK ********************************************************************
        If CTR.ArrowBlock = "CLOSEDBLANK" Then
            ' 122 strings make 61 code/value pairs: the block header, three LINE entities, and
            ' ENDBLK.
            ReDim arrow(121)
            arrow(0) = "0" : arrow(1) = "BLOCK" : arrow(2) = "5"
            ' Code 5 is the entity handle and code 330 the owner handle; every entity in these
            ' arrow blocks names the same owner "9D".
            arrow(3) = Hex(750) : arrow(4) = "330" : arrow(5) = "9D"
            arrow(6) = "100" : arrow(7) = "AcDbEntity" : arrow(8) = "8"
            arrow(9) = "Dimension" : arrow(10) = "100" : arrow(11) = "AcDbBlockBegin"
            ' Code 2 and code 3 both carry the block name, and the dimension machinery finds the
            ' arrow by this name, including its leading underscore.
            arrow(12) = "2" : arrow(13) = "_CLOSEDBLANK" : arrow(14) = "70"
            arrow(15) = "0" : arrow(16) = "10" : arrow(17) = "0"
            arrow(18) = "20" : arrow(19) = "0" : arrow(20) = "30"
            arrow(21) = "0" : arrow(22) = "3" : arrow(23) = "_CLOSEDBLANK"
            ' Code 1 with an empty value ends the header, and the "0" that follows opens the next
            ' entity.
            arrow(24) = "1" : arrow(25) = "" : arrow(26) = "0"
            arrow(27) = "LINE" : arrow(28) = "5" : arrow(29) = Hex(751)
            arrow(30) = "330" : arrow(31) = "9D" : arrow(32) = "100"
            arrow(33) = "AcDbEntity" : arrow(34) = "8" : arrow(35) = "Dimension"
            ' Linetype ByBlock plus colour 62 = 0, which means ByBlock, lets the arrow take its
            ' linetype and colour from the dimension that inserts it.
            arrow(36) = "6" : arrow(37) = "ByBlock" : arrow(38) = "62"
            arrow(39) = "0" : arrow(40) = "100" : arrow(41) = "AcDbLine"
            ' The first line runs from (-1, 0.166666667) to the origin, and the second runs from
            ' the origin to (-1, -0.166666667).
            arrow(42) = "10" : arrow(43) = "-1" : arrow(44) = "20"
            arrow(45) = "0.166666667" : arrow(46) = "30" : arrow(47) = "0"
            arrow(48) = "11" : arrow(49) = "0" : arrow(50) = "21"
            arrow(51) = "0" : arrow(52) = "31" : arrow(53) = "0"
            arrow(54) = "0" : arrow(55) = "LINE" : arrow(56) = "5"
            arrow(57) = Hex(752) : arrow(58) = "330" : arrow(59) = "9D"
            arrow(60) = "100" : arrow(61) = "AcDbEntity" : arrow(62) = "8"
            arrow(63) = "Dimension" : arrow(64) = "6" : arrow(65) = "ByBlock"
            arrow(66) = "62" : arrow(67) = "0" : arrow(68) = "100"
            arrow(69) = "AcDbLine" : arrow(70) = "10" : arrow(71) = "0"
            arrow(72) = "20" : arrow(73) = "0" : arrow(74) = "30"
            arrow(75) = "0" : arrow(76) = "11" : arrow(77) = "-1"
            arrow(78) = "21" : arrow(79) = "-0.166666667" : arrow(80) = "31"
            arrow(81) = "0" : arrow(82) = "0" : arrow(83) = "LINE"
            arrow(84) = "5" : arrow(85) = Hex(753) : arrow(86) = "330"
            arrow(87) = "9D" : arrow(88) = "100" : arrow(89) = "AcDbEntity"
            arrow(90) = "8" : arrow(91) = "Dimension" : arrow(92) = "6"
            arrow(93) = "ByBlock" : arrow(94) = "62" : arrow(95) = "0"
            ' The third line joins the two open ends at x = -1, which closes an outline triangle
            ' one unit long with its tip at the origin.
            arrow(96) = "100" : arrow(97) = "AcDbLine" : arrow(98) = "10"
            arrow(99) = "-1" : arrow(100) = "20" : arrow(101) = "0.166666667"
            arrow(102) = "30" : arrow(103) = "0" : arrow(104) = "11"
            arrow(105) = "-1" : arrow(106) = "21" : arrow(107) = "-0.166666667"
            arrow(108) = "31" : arrow(109) = "0" : arrow(110) = "0"
            ' The ENDBLK record gets the next handle in the sequence, 754, and sits on layer "0"
            ' here rather than Dimension.
            arrow(111) = "ENDBLK" : arrow(112) = "5" : arrow(113) = Hex(754)
            arrow(114) = "330" : arrow(115) = "9D" : arrow(116) = "100"
            arrow(117) = "AcDbEntity" : arrow(118) = "8" : arrow(119) = "0"
            arrow(120) = "100" : arrow(121) = "AcDbBlockEnd"
            ' END NOME : _CLOSEDBLANK ********************************************************************
        ElseIf CTR.ArrowBlock = "ARCHTICK" Then
            ' 68 strings make 34 pairs. A single LWPOLYLINE with two vertices (code 90 = 2) is
            ' left open (code 70 = 0).
            ReDim arrow(67)
            arrow(0) = "0" : arrow(1) = "BLOCK" : arrow(2) = "5"
            arrow(3) = Hex(750) : arrow(4) = "330" : arrow(5) = "9D"
            arrow(6) = "100" : arrow(7) = "AcDbEntity" : arrow(8) = "8"
            arrow(9) = "Dimension" : arrow(10) = "100" : arrow(11) = "AcDbBlockBegin"
            arrow(12) = "2" : arrow(13) = "_ARCHTICK" : arrow(14) = "70"
            arrow(15) = "0" : arrow(16) = "10" : arrow(17) = "0"
            arrow(18) = "20" : arrow(19) = "0" : arrow(20) = "30"
            arrow(21) = "0" : arrow(22) = "3" : arrow(23) = "_ARCHTICK"
            arrow(24) = "1" : arrow(25) = "" : arrow(26) = "0"
            arrow(27) = "LWPOLYLINE" : arrow(28) = "5" : arrow(29) = Hex(751)
            arrow(30) = "330" : arrow(31) = "9D" : arrow(32) = "100"
            arrow(33) = "AcDbEntity" : arrow(34) = "8" : arrow(35) = "Dimension"
            arrow(36) = "6" : arrow(37) = "ByBlock" : arrow(38) = "62"
            arrow(39) = "0" : arrow(40) = "100" : arrow(41) = "AcDbPolyline"
            arrow(42) = "90" : arrow(43) = "2" : arrow(44) = "70"
            ' Code 43 gives the whole polyline a constant width of 0.15, which turns the diagonal
            ' from (-0.5, -0.5) to (0.5, 0.5) into a thick tick rather than a hairline.
            arrow(45) = "0" : arrow(46) = "43" : arrow(47) = "0.15"
            arrow(48) = "10" : arrow(49) = "-0.5" : arrow(50) = "20"
            arrow(51) = "-0.5" : arrow(52) = "10" : arrow(53) = "0.5"
            arrow(54) = "20" : arrow(55) = "0.5" : arrow(56) = "0"
            ' With only one entity inside, ENDBLK takes handle 752, so handle numbers stay
            ' consecutive within this branch.
            arrow(57) = "ENDBLK" : arrow(58) = "5" : arrow(59) = Hex(752)
            arrow(60) = "330" : arrow(61) = "9D" : arrow(62) = "100"
            arrow(63) = "AcDbEntity" : arrow(64) = "8" : arrow(65) = "Dimension"
            arrow(66) = "100" : arrow(67) = "AcDbBlockEnd"
            ' END NOME : _ARCHTICK ********************************************************************
        ElseIf CTR.ArrowBlock = "OBLIQUE" Then
            ' 66 strings make 33 pairs. This is the same diagonal as the architectural tick, from
            ' (-0.5, -0.5) to (0.5, 0.5), drawn as a plain LINE with no width.
            ReDim arrow(65)
            arrow(0) = "0" : arrow(1) = "BLOCK" : arrow(2) = "5"
            arrow(3) = Hex(750) : arrow(4) = "330" : arrow(5) = "9D"
            arrow(6) = "100" : arrow(7) = "AcDbEntity" : arrow(8) = "8"
            arrow(9) = "Dimension" : arrow(10) = "100" : arrow(11) = "AcDbBlockBegin"
            arrow(12) = "2" : arrow(13) = "_OBLIQUE" : arrow(14) = "70"
            arrow(15) = "0" : arrow(16) = "10" : arrow(17) = "0"
            arrow(18) = "20" : arrow(19) = "0" : arrow(20) = "30"
            arrow(21) = "0" : arrow(22) = "3" : arrow(23) = "_OBLIQUE"
            arrow(24) = "1" : arrow(25) = "" : arrow(26) = "0"
            arrow(27) = "LINE" : arrow(28) = "5" : arrow(29) = Hex(751)
            arrow(30) = "330" : arrow(31) = "9D" : arrow(32) = "100"
            arrow(33) = "AcDbEntity" : arrow(34) = "8" : arrow(35) = "Dimension"
            arrow(36) = "6" : arrow(37) = "ByBlock" : arrow(38) = "62"
            arrow(39) = "0" : arrow(40) = "100" : arrow(41) = "AcDbLine"
            arrow(42) = "10" : arrow(43) = "-0.5" : arrow(44) = "20"
            arrow(45) = "-0.5" : arrow(46) = "30" : arrow(47) = "0"
            arrow(48) = "11" : arrow(49) = "0.5" : arrow(50) = "21"
            arrow(51) = "0.5" : arrow(52) = "31" : arrow(53) = "0"
            arrow(54) = "0" : arrow(55) = "ENDBLK" : arrow(56) = "5"
            arrow(57) = Hex(752) : arrow(58) = "330" : arrow(59) = "9D"
            arrow(60) = "100" : arrow(61) = "AcDbEntity" : arrow(62) = "8"
            arrow(63) = "Dimension" : arrow(64) = "100" : arrow(65) = "AcDbBlockEnd"
            ' END NOME : _OBLIQUE ********************************************************************
        ElseIf CTR.ArrowBlock = "DOT" Then
            ' 100 strings make 50 pairs. A closed LWPOLYLINE (code 70 = 1) with two vertices at
            ' (-0.25, 0) and (0.25, 0) is followed by a tail LINE.
            ReDim arrow(99)
            arrow(0) = "0" : arrow(1) = "BLOCK" : arrow(2) = "5"
            arrow(3) = Hex(750) : arrow(4) = "330" : arrow(5) = "9D"
            arrow(6) = "100" : arrow(7) = "AcDbEntity" : arrow(8) = "8"
            arrow(9) = "Dimension" : arrow(10) = "100" : arrow(11) = "AcDbBlockBegin"
            arrow(12) = "2" : arrow(13) = "_DOT" : arrow(14) = "70"
            arrow(15) = "0" : arrow(16) = "10" : arrow(17) = "0"
            arrow(18) = "20" : arrow(19) = "0" : arrow(20) = "30"
            arrow(21) = "0" : arrow(22) = "3" : arrow(23) = "_DOT"
            arrow(24) = "1" : arrow(25) = "" : arrow(26) = "0"
            arrow(27) = "LWPOLYLINE" : arrow(28) = "5" : arrow(29) = Hex(751)
            arrow(30) = "330" : arrow(31) = "9D" : arrow(32) = "100"
            arrow(33) = "AcDbEntity" : arrow(34) = "8" : arrow(35) = "Dimension"
            arrow(36) = "6" : arrow(37) = "ByBlock" : arrow(38) = "62"
            arrow(39) = "0" : arrow(40) = "100" : arrow(41) = "AcDbPolyline"
            arrow(42) = "90" : arrow(43) = "2" : arrow(44) = "70"
            ' Each vertex has bulge 1 (code 42), so each segment is a half circle, and the pair
            ' forms a circle of radius 0.25. A width of 0.5 spreads 0.25 to each side, so the
            ' stroke covers radius 0 to 0.5 and draws a filled disc one unit across.
            arrow(45) = "1" : arrow(46) = "43" : arrow(47) = "0.5"
            arrow(48) = "10" : arrow(49) = "-0.25" : arrow(50) = "20"
            arrow(51) = "0" : arrow(52) = "42" : arrow(53) = "1"
            arrow(54) = "10" : arrow(55) = "0.25" : arrow(56) = "20"
            arrow(57) = "0" : arrow(58) = "42" : arrow(59) = "1"
            ' The tail LINE from (-0.5, 0) to (-1, 0) starts at the disc's left edge and extends
            ' the dimension line out to x = -1.
            arrow(60) = "0" : arrow(61) = "LINE" : arrow(62) = "5"
            arrow(63) = Hex(752) : arrow(64) = "330" : arrow(65) = "9D"
            arrow(66) = "100" : arrow(67) = "AcDbEntity" : arrow(68) = "8"
            arrow(69) = "Dimension" : arrow(70) = "6" : arrow(71) = "ByBlock"
            arrow(72) = "62" : arrow(73) = "0" : arrow(74) = "100"
            arrow(75) = "AcDbLine" : arrow(76) = "10" : arrow(77) = "-0.5"
            arrow(78) = "20" : arrow(79) = "0" : arrow(80) = "30"
            arrow(81) = "0" : arrow(82) = "11" : arrow(83) = "-1"
            arrow(84) = "21" : arrow(85) = "0" : arrow(86) = "31"
            arrow(87) = "0" : arrow(88) = "0" : arrow(89) = "ENDBLK"
            arrow(90) = "5" : arrow(91) = Hex(753) : arrow(92) = "330"
            arrow(93) = "9D" : arrow(94) = "100" : arrow(95) = "AcDbEntity"
            arrow(96) = "8" : arrow(97) = "Dimension" : arrow(98) = "100"
            arrow(99) = "AcDbBlockEnd"
            ' END NOME : _DOT ********************************************************************
        ElseIf CTR.ArrowBlock = "DOTSMALL" Then
            ' 72 strings make 36 pairs. The polyline has the same bulged, closed form as DOT, but
            ' its vertices sit at ±0.0625.
            ReDim arrow(71)
            arrow(0) = "0" : arrow(1) = "BLOCK" : arrow(2) = "5"
            arrow(3) = Hex(750) : arrow(4) = "330" : arrow(5) = "9D"
            arrow(6) = "100" : arrow(7) = "AcDbEntity" : arrow(8) = "8"
            arrow(9) = "Dimension" : arrow(10) = "100" : arrow(11) = "AcDbBlockBegin"
            arrow(12) = "2" : arrow(13) = "_DOTSMALL" : arrow(14) = "70"
            arrow(15) = "0" : arrow(16) = "10" : arrow(17) = "0"
            arrow(18) = "20" : arrow(19) = "0" : arrow(20) = "30"
            arrow(21) = "0" : arrow(22) = "3" : arrow(23) = "_DOTSMALL"
            arrow(24) = "1" : arrow(25) = "" : arrow(26) = "0"
            arrow(27) = "LWPOLYLINE" : arrow(28) = "5" : arrow(29) = Hex(751)
            arrow(30) = "330" : arrow(31) = "9D" : arrow(32) = "100"
            arrow(33) = "AcDbEntity" : arrow(34) = "8" : arrow(35) = "Dimension"
            arrow(36) = "6" : arrow(37) = "ByBlock" : arrow(38) = "62"
            arrow(39) = "0" : arrow(40) = "100" : arrow(41) = "AcDbPolyline"
            arrow(42) = "90" : arrow(43) = "2" : arrow(44) = "70"
            arrow(45) = "1" : arrow(46) = "43" : arrow(47) = "0.5"
            ' Radius 0.0625 plus half of the 0.5 width gives an outer edge at 0.3125. The inner
            ' edge falls past the centre, so the dot is solid. This shape has no tail line.
            arrow(48) = "10" : arrow(49) = "-0.0625" : arrow(50) = "20"
            arrow(51) = "0" : arrow(52) = "42" : arrow(53) = "1"
            arrow(54) = "10" : arrow(55) = "0.0625" : arrow(56) = "20"
            arrow(57) = "0" : arrow(58) = "42" : arrow(59) = "1"
            arrow(60) = "0" : arrow(61) = "ENDBLK" : arrow(62) = "5"
            arrow(63) = Hex(752) : arrow(64) = "330" : arrow(65) = "9D"
            arrow(66) = "100" : arrow(67) = "AcDbEntity" : arrow(68) = "8"
            arrow(69) = "Dimension" : arrow(70) = "100" : arrow(71) = "AcDbBlockEnd"
            ' END NOME : _DOTSMALL ********************************************************************
        ElseIf CTR.ArrowBlock = "DOTBLANK" Then
            ' 90 strings make 45 pairs: an unfilled CIRCLE and the same tail line that DOT uses.
            ReDim arrow(89)
            arrow(0) = "0" : arrow(1) = "BLOCK" : arrow(2) = "5"
            arrow(3) = Hex(750) : arrow(4) = "330" : arrow(5) = "9D"
            arrow(6) = "100" : arrow(7) = "AcDbEntity" : arrow(8) = "8"
            arrow(9) = "Dimension" : arrow(10) = "100" : arrow(11) = "AcDbBlockBegin"
            arrow(12) = "2" : arrow(13) = "_DOTBLANK" : arrow(14) = "70"
            arrow(15) = "0" : arrow(16) = "10" : arrow(17) = "0"
            arrow(18) = "20" : arrow(19) = "0" : arrow(20) = "30"
            arrow(21) = "0" : arrow(22) = "3" : arrow(23) = "_DOTBLANK"
            arrow(24) = "1" : arrow(25) = "" : arrow(26) = "0"
            arrow(27) = "CIRCLE" : arrow(28) = "5" : arrow(29) = Hex(751)
            arrow(30) = "330" : arrow(31) = "9D" : arrow(32) = "100"
            arrow(33) = "AcDbEntity" : arrow(34) = "8" : arrow(35) = "Dimension"
            arrow(36) = "6" : arrow(37) = "ByBlock" : arrow(38) = "62"
            arrow(39) = "0" : arrow(40) = "100" : arrow(41) = "AcDbCircle"
            arrow(42) = "10" : arrow(43) = "0" : arrow(44) = "20"
            arrow(45) = "0" : arrow(46) = "30" : arrow(47) = "0"
            ' Code 40 is the radius. At 0.5 the circle's left edge is at x = -0.5, which is
            ' exactly where the tail line begins.
            arrow(48) = "40" : arrow(49) = "0.5" : arrow(50) = "0"
            arrow(51) = "LINE" : arrow(52) = "5" : arrow(53) = Hex(752)
            arrow(54) = "330" : arrow(55) = "9D" : arrow(56) = "100"
            arrow(57) = "AcDbEntity" : arrow(58) = "8" : arrow(59) = "Dimension"
            arrow(60) = "6" : arrow(61) = "ByBlock" : arrow(62) = "62"
            arrow(63) = "0" : arrow(64) = "100" : arrow(65) = "AcDbLine"
            arrow(66) = "10" : arrow(67) = "-0.5" : arrow(68) = "20"
            arrow(69) = "0" : arrow(70) = "30" : arrow(71) = "0"
            arrow(72) = "11" : arrow(73) = "-1" : arrow(74) = "21"
            arrow(75) = "0" : arrow(76) = "31" : arrow(77) = "0"
            arrow(78) = "0" : arrow(79) = "ENDBLK" : arrow(80) = "5"
            arrow(81) = Hex(753) : arrow(82) = "330" : arrow(83) = "9D"
            arrow(84) = "100" : arrow(85) = "AcDbEntity" : arrow(86) = "8"
            arrow(87) = "Dimension" : arrow(88) = "100" : arrow(89) = "AcDbBlockEnd"
            ' END NOME : _DOTBLANK ********************************************************************
        ElseIf CTR.ArrowBlock = "SMALL" Then
            ' 62 strings make 31 pairs: a single CIRCLE of radius 0.25 at the origin, with no
            ' tail.
            ReDim arrow(61)
            arrow(0) = "0" : arrow(1) = "BLOCK" : arrow(2) = "5"
            arrow(3) = Hex(750) : arrow(4) = "330" : arrow(5) = "9D"
            arrow(6) = "100" : arrow(7) = "AcDbEntity" : arrow(8) = "8"
            arrow(9) = "Dimension" : arrow(10) = "100" : arrow(11) = "AcDbBlockBegin"
            arrow(12) = "2" : arrow(13) = "_SMALL" : arrow(14) = "70"
            arrow(15) = "0" : arrow(16) = "10" : arrow(17) = "0"
            arrow(18) = "20" : arrow(19) = "0" : arrow(20) = "30"
            arrow(21) = "0" : arrow(22) = "3" : arrow(23) = "_SMALL"
            arrow(24) = "1" : arrow(25) = "" : arrow(26) = "0"
            arrow(27) = "CIRCLE" : arrow(28) = "5" : arrow(29) = Hex(751)
            arrow(30) = "330" : arrow(31) = "9D" : arrow(32) = "100"
            arrow(33) = "AcDbEntity" : arrow(34) = "8" : arrow(35) = "Dimension"
            arrow(36) = "6" : arrow(37) = "ByBlock" : arrow(38) = "62"
            arrow(39) = "0" : arrow(40) = "100" : arrow(41) = "AcDbCircle"
            arrow(42) = "10" : arrow(43) = "0" : arrow(44) = "20"
            arrow(45) = "0" : arrow(46) = "30" : arrow(47) = "0"
            arrow(48) = "40" : arrow(49) = "0.25" : arrow(50) = "0"
            arrow(51) = "ENDBLK" : arrow(52) = "5" : arrow(53) = Hex(752)
            arrow(54) = "330" : arrow(55) = "9D" : arrow(56) = "100"
            arrow(57) = "AcDbEntity" : arrow(58) = "8" : arrow(59) = "Dimension"
            arrow(60) = "100" : arrow(61) = "AcDbBlockEnd"
            ' END NOME : _SMALL ********************************************************************
        ElseIf CTR.ArrowBlock = "ARR-1" Then
            ' 110 strings make 55 pairs. This block is named without a leading underscore and its
            ' header sits on layer "0", while its two SOLID entities sit on Dimension.
            ReDim arrow(109)
            arrow(0) = "0" : arrow(1) = "BLOCK" : arrow(2) = "5"
            arrow(3) = Hex(750) : arrow(4) = "330" : arrow(5) = "9D"
            arrow(6) = "100" : arrow(7) = "AcDbEntity" : arrow(8) = "8"
            arrow(9) = "0" : arrow(10) = "100" : arrow(11) = "AcDbBlockBegin"
            arrow(12) = "2" : arrow(13) = "ARR-1" : arrow(14) = "70"
            arrow(15) = "0" : arrow(16) = "10" : arrow(17) = "0"
            arrow(18) = "20" : arrow(19) = "0" : arrow(20) = "30"
            arrow(21) = "0" : arrow(22) = "3" : arrow(23) = "ARR-1"
            arrow(24) = "1" : arrow(25) = "" : arrow(26) = "0"
            arrow(27) = "SOLID" : arrow(28) = "5" : arrow(29) = Hex(751)
            arrow(30) = "330" : arrow(31) = "9D" : arrow(32) = "100"
            arrow(33) = "AcDbEntity" : arrow(34) = "8" : arrow(35) = "Dimension"
            ' SOLID stores its corners in codes 10-13, each with a 20s Y and a 30s Z. When the
            ' third and fourth corners are equal, the solid is a filled triangle. This one uses
            ' (-1, -0.25), (-1, 0) and the origin.
            arrow(36) = "100" : arrow(37) = "AcDbTrace" : arrow(38) = "10"
            arrow(39) = "-1" : arrow(40) = "20" : arrow(41) = "-0.25 "
            arrow(42) = "30" : arrow(43) = "0" : arrow(44) = "11"
            arrow(45) = "-1" : arrow(46) = "21" : arrow(47) = "0"
            arrow(48) = "31" : arrow(49) = "0" : arrow(50) = "12"
            arrow(51) = "0" : arrow(52) = "22" : arrow(53) = "0"
            arrow(54) = "32" : arrow(55) = "0" : arrow(56) = "13"
            arrow(57) = "0" : arrow(58) = "23" : arrow(59) = "0"
            arrow(60) = "33" : arrow(61) = "0" : arrow(62) = "0"
            arrow(63) = "SOLID" : arrow(64) = "5" : arrow(65) = Hex(752)
            arrow(66) = "330" : arrow(67) = "9D" : arrow(68) = "100"
            arrow(69) = "AcDbEntity" : arrow(70) = "8" : arrow(71) = "Dimension"
            ' The second SOLID lists the corners origin, (-1, 0), (-1, -0.25) and then the origin
            ' again. That spans the same three points, so the fill is a half-arrow below the x
            ' axis with its tip at the origin.
            arrow(72) = "100" : arrow(73) = "AcDbTrace" : arrow(74) = "10"
            arrow(75) = "0" : arrow(76) = "20" : arrow(77) = "0"
            arrow(78) = "30" : arrow(79) = "0" : arrow(80) = "11"
            arrow(81) = "-1" : arrow(82) = "21" : arrow(83) = "0"
            arrow(84) = "31" : arrow(85) = "0" : arrow(86) = "12"
            arrow(87) = "-1" : arrow(88) = "22" : arrow(89) = "-0.25"
            arrow(90) = "32" : arrow(91) = "0" : arrow(92) = "13"
            arrow(93) = "0" : arrow(94) = "23" : arrow(95) = "0"
            arrow(96) = "33" : arrow(97) = "0" : arrow(98) = "0"
            ' ENDBLK here uses Hex(758) rather than the next number after 752, and it sits on
            ' layer "0".
            arrow(99) = "ENDBLK" : arrow(100) = "5" : arrow(101) = Hex(758)
            arrow(102) = "330" : arrow(103) = "9D" : arrow(104) = "100"
            arrow(105) = "AcDbEntity" : arrow(106) = "8" : arrow(107) = "0"
            arrow(108) = "100" : arrow(109) = "AcDbBlockEnd"
            ' END NOME : _ARR-1 ********************************************************************
        End If
        ' Returns Nothing for an unrecognised or empty arrow name. A caller that writes the array
        ' without checking for Nothing would fail on that case.
        Return arrow
    End Function

    ' Add to Dimshape qundo FI6
    Public Shared Function GetFI6(ByVal ctr As Entity.ControlDWG) As String()
        ' 66 strings make 33 pairs: a BLOCK named FI6 that holds a single TEXT entity. The block,
        ' the text and the ENDBLK use handles 901, 902 and 903, and all three name Hex(806) as
        ' their owner.
        Dim StrH(65) As String
        StrH(0) = "0" : StrH(1) = "BLOCK" : StrH(2) = "5"
        StrH(3) = Hex(901) : StrH(4) = "330" : StrH(5) = Hex(806)
        StrH(6) = "100" : StrH(7) = "AcDbEntity" : StrH(8) = "8"
        StrH(9) = "Text" : StrH(10) = "100" : StrH(11) = "AcDbBlockBegin"
        StrH(12) = "2" : StrH(13) = "FI6" : StrH(14) = "70"
        StrH(15) = "0" : StrH(16) = "10" : StrH(17) = "0"
        StrH(18) = "20" : StrH(19) = "0" : StrH(20) = "30"
        StrH(21) = "0" : StrH(22) = "3" : StrH(23) = "FI6"
        StrH(24) = "1" : StrH(25) = "" : StrH(26) = "0"
        ' The TEXT is inserted at the block origin (codes 10/20/30 all 0), so the text sits
        ' wherever the block is placed.
        StrH(27) = "TEXT" : StrH(28) = "5" : StrH(29) = Hex(902)
        StrH(30) = "330" : StrH(31) = Hex(806) : StrH(32) = "100"
        StrH(33) = "AcDbEntity" : StrH(34) = "8" : StrH(35) = "Text"
        StrH(36) = "100" : StrH(37) = "AcDbText" : StrH(38) = "10"
        StrH(39) = "0" : StrH(40) = "20" : StrH(41) = "0"
        StrH(42) = "30" : StrH(43) = "0" : StrH(44) = "40"
        ' Code 40 is the text height, set to three quarters of the dimension text height. For
        ' example, a DimTextH of 2.5 gives 1.875. The numeric result is assigned directly into the
        ' string array, so it is converted to text implicitly. Code 1 holds the label "F6".
        StrH(45) = ctr.DimTextH * 0.75 : StrH(46) = "1" : StrH(47) = "F6"
        ' Code 41 narrows the glyphs to a width factor of 0.8. Code 7 refers to the text style
        ' "Greeks" by name, so the drawing's style table is expected to define that style.
        StrH(48) = "41" : StrH(49) = "0.8" : StrH(50) = "7"
        StrH(51) = "Greeks" : StrH(52) = "100" : StrH(53) = "AcDbText"
        ' The lone "0" in this pair's position closes the TEXT entity, and ENDBLK follows.
        StrH(54) = "0" : StrH(55) = "ENDBLK" : StrH(56) = "5"
        StrH(57) = Hex(903) : StrH(58) = "330" : StrH(59) = Hex(806)
        StrH(60) = "100" : StrH(61) = "AcDbEntity" : StrH(62) = "8"
        StrH(63) = "Text" : StrH(64) = "100" : StrH(65) = "AcDbBlockEnd"
        Return StrH
    End Function


    ''' <summary>
    ''' Uses the same 33-pair layout as GetFI6, differing only in the block name FI8, the label
    ''' "F8", handles 904–906 and owner Hex(808). Because the indices are fixed, any change to one
    ''' of the FI layouts has to be repeated in the others.
    ''' </summary>
    Public Shared Function GetFI8(ByVal ctr As Entity.ControlDWG) As String()
        Dim StrH(65) As String
        StrH(0) = "0" : StrH(1) = "BLOCK" : StrH(2) = "5"
        StrH(3) = Hex(904) : StrH(4) = "330" : StrH(5) = Hex(808)
        StrH(6) = "100" : StrH(7) = "AcDbEntity" : StrH(8) = "8"
        StrH(9) = "Text" : StrH(10) = "100" : StrH(11) = "AcDbBlockBegin"
        StrH(12) = "2" : StrH(13) = "FI8" : StrH(14) = "70"
        StrH(15) = "0" : StrH(16) = "10" : StrH(17) = "0"
        StrH(18) = "20" : StrH(19) = "0" : StrH(20) = "30"
        StrH(21) = "0" : StrH(22) = "3" : StrH(23) = "FI8"
        StrH(24) = "1" : StrH(25) = "" : StrH(26) = "0"
        StrH(27) = "TEXT" : StrH(28) = "5" : StrH(29) = Hex(905)
        StrH(30) = "330" : StrH(31) = Hex(808) : StrH(32) = "100"
        StrH(33) = "AcDbEntity" : StrH(34) = "8" : StrH(35) = "Text"
        StrH(36) = "100" : StrH(37) = "AcDbText" : StrH(38) = "10"
        StrH(39) = "0" : StrH(40) = "20" : StrH(41) = "0"
        StrH(42) = "30" : StrH(43) = "0" : StrH(44) = "40"
        ' The text height again equals DimTextH * 0.75, so every FI label scales together with the
        ' dimension text.
        StrH(45) = ctr.DimTextH * 0.75 : StrH(46) = "1" : StrH(47) = "F8"
        StrH(48) = "41" : StrH(49) = "0.8" : StrH(50) = "7"
        StrH(51) = "Greeks" : StrH(52) = "100" : StrH(53) = "AcDbText"
        StrH(54) = "0" : StrH(55) = "ENDBLK" : StrH(56) = "5"
        StrH(57) = Hex(906) : StrH(58) = "330" : StrH(59) = Hex(808)
        StrH(60) = "100" : StrH(61) = "AcDbEntity" : StrH(62) = "8"
        StrH(63) = "Text" : StrH(64) = "100" : StrH(65) = "AcDbBlockEnd"
        Return StrH
    End Function

    ''' <summary>
    ''' Uses the same layout again with block name FI10, label "F10", handles 907–909 and owner
    ''' Hex(810). These follow directly after the FI8 handles, so the FI6, FI8 and FI10 sequences
    ''' run 901 to 909 without overlapping.
    ''' </summary>
    Public Shared Function GetFI10(ByVal ctr As Entity.ControlDWG) As String()
        Dim StrH(65) As String
        StrH(0) = "0" : StrH(1) = "BLOCK" : StrH(2) = "5"
        StrH(3) = Hex(907) : StrH(4) = "330" : StrH(5) = Hex(810)
        StrH(6) = "100" : StrH(7) = "AcDbEntity" : StrH(8) = "8"
        StrH(9) = "Text" : StrH(10) = "100" : StrH(11) = "AcDbBlockBegin"
        StrH(12) = "2" : StrH(13) = "FI10" : StrH(14) = "70"
        StrH(15) = "0" : StrH(16) = "10" : StrH(17) = "0"
        StrH(18) = "20" : StrH(19) = "0" : StrH(20) = "30"
        StrH(21) = "0" : StrH(22) = "3" : StrH(23) = "FI10"
        StrH(24) = "1" : StrH(25) = "" : StrH(26) = "0"
        StrH(27) = "TEXT" : StrH(28) = "5" : StrH(29) = Hex(908)
        StrH(30) = "330" : StrH(31) = Hex(810) : StrH(32) = "100"
        StrH(33) = "AcDbEntity" : StrH(34) = "8" : StrH(35) = "Text"
        StrH(36) = "100" : StrH(37) = "AcDbText" : StrH(38) = "10"
        StrH(39) = "0" : StrH(40) = "20" : StrH(41) = "0"
        StrH(42) = "30" : StrH(43) = "0" : StrH(44) = "40"
        ' Like the other FI blocks, the text height comes from DimTextH * 0.75, and the label is
        ' written as "F10".
        StrH(45) = ctr.DimTextH * 0.75 : StrH(46) = "1" : StrH(47) = "F10"
        StrH(48) = "41" : StrH(49) = "0.8" : StrH(50) = "7"
        StrH(51) = "Greeks" : StrH(52) = "100" : StrH(53) = "AcDbText"
        StrH(54) = "0" : StrH(55) = "ENDBLK" : StrH(56) = "5"
        StrH(57) = Hex(909) : StrH(58) = "330" : StrH(59) = Hex(810)
        StrH(60) = "100" : StrH(61) = "AcDbEntity" : StrH(62) = "8"
        StrH(63) = "Text" : StrH(64) = "100" : StrH(65) = "AcDbBlockEnd"
        Return StrH
    End Function

    ''' <summary>
    ''' Uses the same layout with block name FI12 and label "F12", but its handles are 721–723 and
    ''' its owner is Hex(712), outside the 901–909 run. These numbers also sit below the arrow
    ''' block's 750 start, so they do not coincide with the arrow handles.
    ''' </summary>
    Public Shared Function GetFI12(ByVal ctr As Entity.ControlDWG) As String()
        Dim StrH(65) As String
        StrH(0) = "0" : StrH(1) = "BLOCK" : StrH(2) = "5"
        StrH(3) = Hex(721) : StrH(4) = "330" : StrH(5) = Hex(712)
        StrH(6) = "100" : StrH(7) = "AcDbEntity" : StrH(8) = "8"
        StrH(9) = "Text" : StrH(10) = "100" : StrH(11) = "AcDbBlockBegin"
        StrH(12) = "2" : StrH(13) = "FI12" : StrH(14) = "70"
        StrH(15) = "0" : StrH(16) = "10" : StrH(17) = "0"
        StrH(18) = "20" : StrH(19) = "0" : StrH(20) = "30"
        StrH(21) = "0" : StrH(22) = "3" : StrH(23) = "FI12"
        StrH(24) = "1" : StrH(25) = "" : StrH(26) = "0"
        StrH(27) = "TEXT" : StrH(28) = "5" : StrH(29) = Hex(722)
        StrH(30) = "330" : StrH(31) = Hex(712) : StrH(32) = "100"
        StrH(33) = "AcDbEntity" : StrH(34) = "8" : StrH(35) = "Text"
        StrH(36) = "100" : StrH(37) = "AcDbText" : StrH(38) = "10"
        StrH(39) = "0" : StrH(40) = "20" : StrH(41) = "0"
        StrH(42) = "30" : StrH(43) = "0" : StrH(44) = "40"
        ' The text height is computed as in the other FI blocks. Only the label value "F12" sets
        ' this block's text apart from the others.
        StrH(45) = ctr.DimTextH * 0.75 : StrH(46) = "1" : StrH(47) = "F12"
        StrH(48) = "41" : StrH(49) = "0.8" : StrH(50) = "7"
        StrH(51) = "Greeks" : StrH(52) = "100" : StrH(53) = "AcDbText"
        StrH(54) = "0" : StrH(55) = "ENDBLK" : StrH(56) = "5"
        ' The ENDBLK takes handle 723, the last of this block's three handles, and names the same
        ' owner Hex(712) as the BLOCK and TEXT records.
        StrH(57) = Hex(723) : StrH(58) = "330" : StrH(59) = Hex(712)
        StrH(60) = "100" : StrH(61) = "AcDbEntity" : StrH(62) = "8"
        StrH(63) = "Text" : StrH(64) = "100" : StrH(65) = "AcDbBlockEnd"
        Return StrH
    End Function

End Class
