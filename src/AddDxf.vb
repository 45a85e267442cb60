' Builds a DXF drawing in memory as five string arrays (header, tables, blocks, entities and
' objects), each holding alternating DXF group codes and values, and writes them out in that
' order. The constructor fills all five with prepared sections through GetStart. Each Add method
' formats one entity as such an array and appends it, mostly to EntitiesARR through
' CopyToEntities; dimensions also append a BLOCK_RECORD to TablesARR and a full anonymous block to
' BlocksARR. Every handle comes from the counter Hn, which starts at 1999 and only grows, so
' handles taken from it never repeat within one instance. Dimension writers rely on call order:
' AddUserDimToTable sets TableHex first, and the arrow and text helpers then read TableHex,
' LeftPt, RightPt and the DimAngle fields left by the caller.
Option Explicit On
Imports Entity
Imports System.Text
''' <summary>
''' 创建DXF文件的各种实体的程序类。
''' <code>Dim ADXF As New AddDxF(CTR) ''实例化，CTR定义了图形的一些基本参数</code>
''' <code>AddDxF.AddLine(LineData1) ''添加直线，LineData1是直线的数据类型为：Entity.Line</code>
''' </summary>
''' <remarks></remarks>
Public Class AddDxf
    ''' <summary>
    ''' Arrow insertion points read by UserArrow. Every dimension method copies them from the
    ''' dimension line's ends before that line is extended, so inserted arrow blocks stay at the
    ''' measured ends.
    ''' </summary>
    Private LeftPt(2), RightPt(2) As Double
    ''' <summary>
    ''' Arrow rotations in degrees for the left and right INSERTs written by UserArrow. They are set
    ''' by each dimension method just before the arrow helper runs, and overwritten by the next
    ''' dimension.
    ''' </summary>
    Private DimAngle1, DimAngle2 As Double
    ''' <summary>
    ''' Holds the hex handle of the latest BLOCK_RECORD from AddUserDimToTable or
    ''' AddHalfArrowToTable. Every entity inside the next dimension block writes it as its 330
    ''' owner, so it must be set before those strings are built.
    ''' </summary>
    Private TableHex As String ''基于类模块的变量一般认为是有问题的，因为万一有多个实例化的时候，相互之间可能会有覆盖，一定要记住要比较下新的值和原来值一样才能用
    ''' <summary>
    ''' Each section array holds one DXF line per element, alternating group code and value. Appends
    ''' grow an array with ReDim Preserve and copy after the current UBound, so GetStart must have
    ''' filled all five arrays before any Add call.
    ''' </summary>
    Private HeadersARR() As String ''变量在实例化的时候取一次值，取得以后不再发生变化了的。
    Private TablesARR() As String
    Private BlocksARR() As String
    Private EntitiesARR() As String
    Private ObjectsARR() As String
    ''' <summary>
    ''' Drawing settings read everywhere: arrow size and block, text height, dimension style, scale
    ''' factor ScaleK, units, coordinate conversion and the output path used by WriteFile.
    ''' </summary>
    Public CTR As Entity.ControlDWG
    ''' <summary>
    ''' Hn is the last handle handed out; each writer builds its strings with Hn+1, Hn+2 … and then
    ''' advances Hn by the same count. DimNum numbers the anonymous *D blocks and is raised before
    ''' each dimension, so the first one is *D2.
    ''' </summary>
    Private Hn, DimNum As Integer
    ''' <summary>
    ''' Backing field for HandleNum only; the entity writers take their handles from Hn, not from
    ''' this value.
    ''' </summary>
    Private mhandlenum As Integer
    ''' <summary>
    ''' Shared results of GetLayer. Each call overwrites all three, so a writer must call GetLayer
    ''' immediately before it reads them for the entity it is building.
    ''' </summary>
    Private Layer As String = "", LineType As String = "", LineTypeScale As Double
    Public Sub AddHV_Dim(ByVal MyDim As Entity.DimHV)
        ' The object created here lives until End Using and is disposed on every exit path,
        ' including the Exit Sub guards below. Each Double stored into the string arrays is
        ' converted at assignment, so those assignments must stay inside this block.
        Using New InvariantNumbers
        If MyDim Is Nothing Then Exit Sub

        If MyDim.BaseLine Is Nothing Then Exit Sub
        If MyDim.BaseLine.Pt1 Is Nothing Then Exit Sub
        If MyDim.BaseLine.Pt2 Is Nothing Then Exit Sub
        ' A baseline shorter than 0.001 drawing units writes nothing and leaves Hn and DimNum
        ' unchanged.
        If MyDim.BaseLine.Length < 0.001 Then Exit Sub

        Dim PBaseLine As Entity.Line : PBaseLine = MyDim.BaseLine
        ' PLineDIM may be replaced by an extended line below. The block's third LINE draws that
        ' extended line, while LeftPt, RightPt and pTE keep the unextended ends.
        Dim PLineDIM As Entity.Line : PLineDIM = MyDim.DimLine.Copy
        Dim PLineLeft As Entity.Line : PLineLeft = MyDim.LeftLine
        Dim PLineRight As Entity.Line : PLineRight = MyDim.RightLine
        Dim pt(2) As Double '文字插入点
        pt = MyDim.TextPosition
        Dim AlfX As Double '只是角度

        Dim pTE(2) As Double '基准点
        ' These copies are taken before any extension. pTE becomes the DIMENSION's definition
        ' point (group 10) and the third defpoint in the text block.
        LeftPt = CType(PLineDIM.Pt1.Clone, Double())
        RightPt = CType(PLineDIM.Pt2.Clone, Double())
        pTE = CType(PLineDIM.Pt2.Clone, Double())

        ' A short dimension line is lengthened on both sides so the arrows have room. Example:
        ' ArrowSize 2.5 and a line length of 4, which is below 5: with the default or CLOSEDBLANK
        ' arrows each end gets 5 more; with another block each end gets 1.5625 more.
        If PLineDIM.Length < 2 * CTR.ArrowSize Then
            If CTR.ArrowBlock = "" Or CTR.ArrowBlock = "CLOSEDBLANK" Then
                PLineDIM = PLineDIM.Extend(2 * CTR.ArrowSize, 2 * CTR.ArrowSize)
            Else
                PLineDIM = PLineDIM.Extend(0.625 * CTR.ArrowSize, 0.625 * CTR.ArrowSize)
            End If
        End If

        ' Atan(Tan(a)) folds the baseline angle into the open range (-π/2, π/2), and 180/4/Atan(1)
        ' is 180/π. Example: a baseline at 150° gives tan = −0.577, then −30°.
        AlfX = Math.Atan(Math.Tan(PBaseLine.Angle)) : AlfX = AlfX * 180 / 4 / Math.Atan(1)
        Dim AlfDIM As Double '文字角度有测试所得

        AlfDIM = AlfX

        ' After folding, AlfX lies between −90 and 90, so this branch is taken except within 0.01°
        ' above −90. Example: AlfX 30 gives DimAngle1 −150 and DimAngle2 30, so the two arrows
        ' face opposite ways along the line, and the text is written at 30°.
        If (AlfX > -90 + 0.01 And AlfX < 90 + 0.01) Or (AlfX > 270 - 0.01 And AlfX < 360 + 0.01) Then
            Me.DimAngle1 = AlfX - 180
            Me.DimAngle2 = AlfX
            AlfDIM = AlfX
        Else
            Me.DimAngle1 = AlfX
            Me.DimAngle2 = AlfX - 180
            AlfDIM = AlfX - 180
        End If
        '上面得到 AlfDim ,Dimangle1,Dimangle2

        DimNum = DimNum + 1
        ' DimNum has already been raised, so the BLOCK_RECORD written here, the BLOCK below and
        ' the DIMENSION entity all carry the same *Dn name. The call also takes one handle and
        ' sets TableHex, which every block entity below uses as its owner.
        AddUserDimToTable()
        Dim TextString As String

        ' With no replacement text, the block's MTEXT shows the baseline length as scaled and
        ' rounded by DimTextReplace. A replacement is used both for that MTEXT and for the
        ' entity's group 1.
        If MyDim.TextReplace = "" Then
            TextString = DimTextReplace(PBaseLine.Length)
        Else
            TextString = MyDim.TextReplace
        End If


        Dim ArrowDim() As String
        Dim TextDim() As String
        ' 110 strings: a 26-string BLOCK header followed by three 28-string LINE entities (left
        ' extension line, right extension line, dimension line). The block is closed later by the
        ' ENDBLK that DimTextInBlocks appends.
        Dim DimBlockDef(109) As String
        DimBlockDef(0) = "0"
        DimBlockDef(1) = "BLOCK"
        DimBlockDef(2) = "5"
        ' The BLOCK and its three LINEs use Hn+1 to Hn+4; Hn is advanced only after all four are
        ' written.
        DimBlockDef(3) = Hex(Hn + 1)
        DimBlockDef(4) = "330"
        DimBlockDef(5) = TableHex
        DimBlockDef(6) = "100"
        DimBlockDef(7) = "AcDbEntity"
        DimBlockDef(8) = "8"
        DimBlockDef(9) = "Dimension"
        DimBlockDef(10) = "100"
        DimBlockDef(11) = "AcDbBlockBegin"
        DimBlockDef(12) = "2"
        ' The block name (group 2) and group 3 must both match the name in the BLOCK_RECORD and in
        ' the DIMENSION entity's group 2.
        DimBlockDef(13) = "*D" & DimNum
        DimBlockDef(14) = "70"
        DimBlockDef(15) = "1"
        DimBlockDef(16) = "10" '两个定位点 (0,0,0)
        DimBlockDef(17) = "0"
        DimBlockDef(18) = "20"
        DimBlockDef(19) = "0"
        DimBlockDef(20) = "30"
        DimBlockDef(21) = "0"
        DimBlockDef(22) = "3"
        DimBlockDef(23) = "*D" & DimNum
        DimBlockDef(24) = "1"
        DimBlockDef(25) = ""
        DimBlockDef(26) = "0"
        DimBlockDef(27) = "LINE" '三条实体 Line
        DimBlockDef(28) = "5"
        DimBlockDef(29) = Hex(Hn + 2)
        DimBlockDef(30) = "330"
        DimBlockDef(31) = TableHex
        DimBlockDef(32) = "100"
        DimBlockDef(33) = "AcDbEntity"
        DimBlockDef(34) = "8"
        DimBlockDef(35) = "Dimension"
        DimBlockDef(36) = "62"
        DimBlockDef(37) = "0"
        DimBlockDef(38) = "370"
        DimBlockDef(39) = "-2"
        DimBlockDef(40) = "100"
        DimBlockDef(41) = "AcDbLine"
        DimBlockDef(42) = "10" '起始点坐标
        DimBlockDef(43) = PLineLeft.Pt1(0)
        DimBlockDef(44) = "20"
        DimBlockDef(45) = PLineLeft.Pt1(1)
        DimBlockDef(46) = "30"
        DimBlockDef(47) = PLineLeft.Pt1(2)
        DimBlockDef(48) = "11" '结束点坐标
        DimBlockDef(49) = PLineLeft.Pt2(0)
        DimBlockDef(50) = "21"
        DimBlockDef(51) = PLineLeft.Pt2(1)
        DimBlockDef(52) = "31"
        DimBlockDef(53) = PLineLeft.Pt2(2)
        DimBlockDef(54) = "0"
        DimBlockDef(55) = "LINE"
        DimBlockDef(56) = "5"
        DimBlockDef(57) = Hex(Hn + 3)
        DimBlockDef(58) = "330"
        DimBlockDef(59) = TableHex
        DimBlockDef(60) = "100"
        DimBlockDef(61) = "AcDbEntity"
        DimBlockDef(62) = "8"
        DimBlockDef(63) = "Dimension"
        DimBlockDef(64) = "62"
        DimBlockDef(65) = "0"
        DimBlockDef(66) = "370"
        DimBlockDef(67) = "-2"
        DimBlockDef(68) = "100"
        DimBlockDef(69) = "AcDbLine"
        DimBlockDef(70) = "10" '起始点坐标
        DimBlockDef(71) = PLineRight.Pt1(0)
        DimBlockDef(72) = "20"
        DimBlockDef(73) = PLineRight.Pt1(1)
        DimBlockDef(74) = "30"
        DimBlockDef(75) = PLineRight.Pt1(2)
        DimBlockDef(76) = "11" '结束点坐标
        DimBlockDef(77) = PLineRight.Pt2(0)
        DimBlockDef(78) = "21"
        DimBlockDef(79) = PLineRight.Pt2(1)
        DimBlockDef(80) = "31"
        DimBlockDef(81) = PLineRight.Pt2(2)
        DimBlockDef(82) = "0"
        DimBlockDef(83) = "LINE"
        DimBlockDef(84) = "5"
        DimBlockDef(85) = Hex(Hn + 4)
        DimBlockDef(86) = "330"
        DimBlockDef(87) = TableHex
        DimBlockDef(88) = "100"
        DimBlockDef(89) = "AcDbEntity"
        DimBlockDef(90) = "8"
        DimBlockDef(91) = "Dimension"
        DimBlockDef(92) = "62"
        DimBlockDef(93) = "0"
        DimBlockDef(94) = "370"
        DimBlockDef(95) = "-2"
        DimBlockDef(96) = "100"
        DimBlockDef(97) = "AcDbLine"
        DimBlockDef(98) = "10" '起始点坐标
        DimBlockDef(99) = PLineDIM.Pt1(0)
        DimBlockDef(100) = "20"
        DimBlockDef(101) = PLineDIM.Pt1(1)
        DimBlockDef(102) = "30"
        DimBlockDef(103) = PLineDIM.Pt1(2)
        DimBlockDef(104) = "11" '结束点坐标
        DimBlockDef(105) = PLineDIM.Pt2(0)
        DimBlockDef(106) = "21"
        DimBlockDef(107) = PLineDIM.Pt2(1)
        DimBlockDef(108) = "31"
        DimBlockDef(109) = PLineDIM.Pt2(2)

        ' Advance past the four handles just used, so the arrow helper starts at the next free
        ' one.
        Hn = Hn + 4

        ' An empty ArrowBlock draws filled SOLID triangles, and "ARR-1" draws half triangles. Any
        ' other name, including CLOSEDBLANK, inserts the block "_" & name at LeftPt and RightPt.
        If CTR.ArrowBlock = "" Then
            ArrowDim = SolidArrow(MyDim.LeftArrow, MyDim.RightArrow)
        ElseIf CTR.ArrowBlock = "ARR-1" Then
            ArrowDim = HalfArrow(MyDim.LeftArrow, MyDim.RightArrow)
        Else
            ArrowDim = UserArrow()
        End If

        ' The text part (MTEXT, three defpoints and ENDBLK) is copied last, because its ENDBLK
        ' closes the block that DimBlockDef opened.
        TextDim = DimTextInBlocks(TextString, AlfDIM, pt, PBaseLine.Pt1, PBaseLine.Pt2, pTE)
        Dim NBlockUnder, NBlockUpper As Integer
        ' Three arrays are appended in one resize. Example: with BlocksARR's UBound at 499 and
        ' solid arrows, 110+76+112 = 298 slots are added (new UBound 797), and the parts start at
        ' 500, 610 and 686.
        NBlockUnder = UBound(BlocksARR)
        NBlockUpper = UBound(DimBlockDef) + 1 + UBound(ArrowDim) + 1 + UBound(TextDim) + 1
        ReDim Preserve BlocksARR(NBlockUnder + NBlockUpper)
        DimBlockDef.CopyTo(BlocksARR, NBlockUnder + 1)
        ArrowDim.CopyTo(BlocksARR, NBlockUnder + 1 + UBound(DimBlockDef) + 1)
        TextDim.CopyTo(BlocksARR, NBlockUnder + 1 + UBound(DimBlockDef) + 1 + UBound(ArrowDim) + 1)

        ' Group 50 rotation: 90 when the possibly extended dimension line's ends differ in X by
        ' less than 0.01, otherwise 0.
        Dim IAngle As Integer
        IAngle = 0 '角度数两同向，只写一倍了
        If Math.Abs(PLineDIM.Pt1(0) - PLineDIM.Pt2(0)) < 0.01 Then IAngle = 90

        ' The two variants differ only in the group 1 text pair (60 strings against 58). Without a
        ' replacement, no group 1 is written.
        If MyDim.TextReplace <> "" Then
            Dim DimEntitis(59) As String
            DimEntitis(0) = "0"
            DimEntitis(1) = "DIMENSION"
            DimEntitis(2) = "5"
            ' The entity's handle follows the 12 taken for the record, block, arrows and text, and
            ' it names the *Dn block through group 2.
            DimEntitis(3) = Hex(Hn + 1) '对话框，dim的数值
            DimEntitis(4) = "330"
            DimEntitis(5) = "1F"
            DimEntitis(6) = "100"
            DimEntitis(7) = "AcDbEntity"
            DimEntitis(8) = "8"
            DimEntitis(9) = "Dimension"
            DimEntitis(10) = "100"
            DimEntitis(11) = "AcDbDimension"
            DimEntitis(12) = "2"
            DimEntitis(13) = "*D" & DimNum
            DimEntitis(14) = "10"
            ' Group 10 is the unextended end of the dimension line and group 11 is the text
            ' position from MyDim.TextPosition.
            DimEntitis(15) = pTE(0)
            DimEntitis(16) = "20"
            DimEntitis(17) = pTE(1)
            DimEntitis(18) = "30"
            DimEntitis(19) = pTE(2)
            DimEntitis(20) = "11"
            DimEntitis(21) = pt(0)
            DimEntitis(22) = "21"
            DimEntitis(23) = pt(1)
            DimEntitis(24) = "31"
            DimEntitis(25) = pt(2)
            DimEntitis(26) = "70"
            DimEntitis(27) = "32" ''实心箭头
            DimEntitis(28) = "71"
            DimEntitis(29) = "5" '文字在垂直中部，平行于标注线
            DimEntitis(30) = "73"
            DimEntitis(31) = "0" '文字在水平居中
            DimEntitis(32) = "74"
            DimEntitis(33) = "0" '37是在尺寸线上方，不带指引线
            DimEntitis(34) = "75"
            DimEntitis(35) = "0"
            DimEntitis(36) = "42" '标注值
            ' Group 42 stores the raw baseline length, not divided by ScaleK, unlike the value
            ' shown in the block's text.
            DimEntitis(37) = PBaseLine.Length
            DimEntitis(38) = "1"
            DimEntitis(39) = MyDim.TextReplace 'TextReplace替代文字，就是标注文字
            DimEntitis(40) = "3"
            DimEntitis(41) = CTR.DimStyle '标注样式名
            DimEntitis(42) = "100"
            DimEntitis(43) = "AcDbAlignedDimension"
            DimEntitis(44) = "13"
            DimEntitis(45) = PBaseLine.Pt1(0) '尺寸界线1 起点
            DimEntitis(46) = "23"
            DimEntitis(47) = PBaseLine.Pt1(1)
            DimEntitis(48) = "33"
            DimEntitis(49) = PBaseLine.Pt1(2)
            DimEntitis(50) = "14"
            DimEntitis(51) = PBaseLine.Pt2(0) '尺寸界线2 起点
            DimEntitis(52) = "24"
            DimEntitis(53) = PBaseLine.Pt2(1)
            DimEntitis(54) = "34"
            DimEntitis(55) = PBaseLine.Pt2(2)
            DimEntitis(56) = "50"
            DimEntitis(57) = IAngle
            DimEntitis(58) = "100"
            DimEntitis(59) = "AcDbRotatedDimension"
            Dim NUBlock As Integer
            NUBlock = UBound(EntitiesARR)
            ReDim Preserve EntitiesARR(NUBlock + UBound(DimEntitis) + 1)
            DimEntitis.CopyTo(EntitiesARR, NUBlock + 1)
            ' Only the DIMENSION's handle is consumed here; the block's handles were advanced
            ' earlier.
            Hn = Hn + 1
        Else

            Dim DimEntiti2(57) As String

            DimEntiti2(0) = "0"
            DimEntiti2(1) = "DIMENSION"
            DimEntiti2(2) = "5"
            DimEntiti2(3) = Hex(Hn + 1) '对话框，dim的数值
            DimEntiti2(4) = "330"
            DimEntiti2(5) = "1F"
            DimEntiti2(6) = "100"
            DimEntiti2(7) = "AcDbEntity"
            DimEntiti2(8) = "8"
            DimEntiti2(9) = "Dimension"
            DimEntiti2(10) = "100"
            DimEntiti2(11) = "AcDbDimension"
            DimEntiti2(12) = "2"
            DimEntiti2(13) = "*D" & DimNum
            DimEntiti2(14) = "10"
            DimEntiti2(15) = pTE(0)
            DimEntiti2(16) = "20"
            DimEntiti2(17) = pTE(1)
            DimEntiti2(18) = "30"
            DimEntiti2(19) = pTE(2)
            DimEntiti2(20) = "11"
            DimEntiti2(21) = pt(0)
            DimEntiti2(22) = "21"
            DimEntiti2(23) = pt(1)
            DimEntiti2(24) = "31"
            DimEntiti2(25) = pt(2)
            DimEntiti2(26) = "70"
            DimEntiti2(27) = "32" ''实心箭头
            DimEntiti2(28) = "71"
            DimEntiti2(29) = "5" '文字在垂直中部，平行于标注线
            DimEntiti2(30) = "73"
            DimEntiti2(31) = "0" '文字在水平居中
            DimEntiti2(32) = "74"
            DimEntiti2(33) = "0" '37是在尺寸线上方，不带指引线
            DimEntiti2(34) = "75"
            DimEntiti2(35) = "0"
            DimEntiti2(36) = "42" '标注值
            DimEntiti2(37) = PBaseLine.Length
            DimEntiti2(38) = "3"
            DimEntiti2(39) = CTR.DimStyle '标注样式名
            DimEntiti2(40) = "100"
            DimEntiti2(41) = "AcDbAlignedDimension"
            DimEntiti2(42) = "13"
            DimEntiti2(43) = PBaseLine.Pt1(0) '尺寸界线1 起点
            DimEntiti2(44) = "23"
            DimEntiti2(45) = PBaseLine.Pt1(1)
            DimEntiti2(46) = "33"
            DimEntiti2(47) = PBaseLine.Pt1(2)
            DimEntiti2(48) = "14"
            DimEntiti2(49) = PBaseLine.Pt2(0) '尺寸界线2 起点
            DimEntiti2(50) = "24"
            DimEntiti2(51) = PBaseLine.Pt2(1)
            DimEntiti2(52) = "34"
            DimEntiti2(53) = PBaseLine.Pt2(2)
            DimEntiti2(54) = "50"
            DimEntiti2(55) = IAngle
            DimEntiti2(56) = "100"
            DimEntiti2(57) = "AcDbRotatedDimension"

            Dim NUBlock As Integer
            NUBlock = UBound(EntitiesARR)
            ReDim Preserve EntitiesARR(NUBlock + UBound(DimEntiti2) + 1)
            DimEntiti2.CopyTo(EntitiesARR, NUBlock + 1)
            Hn = Hn + 1
        End If

        End Using
    End Sub
    ''' <summary>
    ''' 添加水平垂直标注
    ''' </summary>
    ''' <param name="BaseLine"></param>
    ''' <param name="TextDistance"></param>
    ''' <param name="TextRepalce"></param>
    ''' <param name="Exchanged"></param>
    ''' <remarks></remarks>
    Public Sub AddDimhv(ByVal BaseLine As Entity.Line, _
                        ByVal TextDistance As Double, _
                        ByVal TextRepalce As String, _
                        Optional ByVal Exchanged As Boolean = False)
        ' Packs the arguments into a DimAligned, with the baseline always passed through
        ' CTR.ChangeCoordinates. The result goes to AddAlignedDim, so this writes an aligned
        ' dimension rather than going through AddHV_Dim.
        Dim LineDim As New Entity.DimAligned(Me.CTR)
        LineDim.BaseLine = Me.CTR.ChangeCoordinates(BaseLine)
        LineDim.BaseLineChanged = True
        LineDim.TextDistance = TextDistance
        LineDim.TextReplace = TextRepalce
        AddAlignedDim(LineDim)
    End Sub
    ''' <summary>
    ''' 添加水平垂直标注组
    ''' </summary>
    ''' <param name="BaseLine"></param>
    ''' <param name="TextDistance"></param>
    ''' <param name="Space"></param>
    ''' <param name="Text"></param>
    ''' <param name="Exchanged"></param>
    ''' <param name="SpaceScaled"></param>
    ''' <remarks></remarks>
    Public Sub AddDimhvGroup(ByVal BaseLine As Entity.Line, ByVal TextDistance As Double, ByVal Space() As Double, ByVal Text() As String, Optional ByVal Exchanged As Boolean = False, Optional ByVal SpaceScaled As Boolean = False)
        ' A null baseline writes nothing. A null Text becomes an array of empty entries sized like
        ' Space, so each dimension in the group falls back to its measured length.
        If BaseLine Is Nothing Then Exit Sub
        If Text Is Nothing Then ReDim Text(UBound(Space))

        Dim MyDimAlignedGroup As New Entity.DimAlignedGroup(CTR, Space, Text, TextDistance)
        ' When Exchanged is True the baseline is taken as given; otherwise it is first passed
        ' through CTR.ChangeCoordinates. BaseLineChanged is set in both cases.
        If Exchanged = True Then
            MyDimAlignedGroup.BaseLineChanged = True
            MyDimAlignedGroup.BaseLine = BaseLine
        Else
            MyDimAlignedGroup.BaseLineChanged = True
            MyDimAlignedGroup.BaseLine = CTR.ChangeCoordinates(BaseLine)
        End If

        MyDimAlignedGroup.SpaceScaled = SpaceScaled
        ' GetDim runs after BaseLine and SpaceScaled are set and fills AllDim. Each member then
        ' goes through AddAlignedDim, so every member gets its own *Dn block and 13 handles.
        MyDimAlignedGroup.GetDim()


        If MyDimAlignedGroup.AllDim IsNot Nothing Then
            For i = 0 To UBound(MyDimAlignedGroup.AllDim)
                Me.AddAlignedDim(MyDimAlignedGroup.AllDim(i))
            Next
        End If


    End Sub
    ''' <summary>
    ''' 添加平行标注
    ''' </summary>
    ''' <param name="MyDim"></param>
    ''' <remarks></remarks>
    Public Sub AddAlignedDim(ByVal MyDim As Entity.DimAligned)
        ' Writes one aligned dimension with the same steps, handle use and block layout as
        ' AddHV_Dim. Only the DIMENSION entity differs: it writes groups 70 = 161 and 72 = 2, has
        ' no rotation group 50, and ends at the AcDbAlignedDimension subclass.
        Using New InvariantNumbers
        If MyDim Is Nothing Then Exit Sub

        If MyDim.BaseLine Is Nothing Then Exit Sub
        If MyDim.BaseLine.Pt1 Is Nothing Then Exit Sub
        If MyDim.BaseLine.Pt2 Is Nothing Then Exit Sub
        ' Degenerate baselines below 0.001 are dropped before any counter changes.
        If MyDim.BaseLine.Length < 0.001 Then Exit Sub

        Dim PBaseLine As Entity.Line : PBaseLine = MyDim.BaseLine
        Dim PLineDIM As Entity.Line : PLineDIM = MyDim.DimLine.Copy
        Dim PLineLeft As Entity.Line : PLineLeft = MyDim.LeftLine
        Dim PLineRight As Entity.Line : PLineRight = MyDim.RightLine
        Dim pt(2) As Double '文字插入点
        pt = MyDim.TextPosition
        Dim AlfX As Double '只是角度

        Dim pTE(2) As Double '基准点
        LeftPt = CType(PLineDIM.Pt1.Clone, Double())
        RightPt = CType(PLineDIM.Pt2.Clone, Double())
        ' pTE is taken before the extension below, so the definition point stays on the measured
        ' end.
        pTE = CType(PLineDIM.Pt2.Clone, Double())

        ' Same lengthening rule as AddHV_Dim: 2×ArrowSize per end for the default and CLOSEDBLANK
        ' arrows, 0.625×ArrowSize otherwise.
        If PLineDIM.Length < 2 * CTR.ArrowSize Then
            If CTR.ArrowBlock = "" Or CTR.ArrowBlock = "CLOSEDBLANK" Then
                PLineDIM = PLineDIM.Extend(2 * CTR.ArrowSize, 2 * CTR.ArrowSize)
            Else
                PLineDIM = PLineDIM.Extend(0.625 * CTR.ArrowSize, 0.625 * CTR.ArrowSize)
            End If
        End If

        ' Folds the baseline direction into (−90°, 90°). Example: −120° gives tan 1.732, then 60°,
        ' so reversed baselines produce readable, non-inverted text.
        AlfX = Math.Atan(Math.Tan(PBaseLine.Angle)) : AlfX = AlfX * 180 / 4 / Math.Atan(1)
        Dim AlfDIM As Double '文字角度有测试所得

        AlfDIM = AlfX

        ' The branch sets the text angle AlfDIM and the two arrow rotations. UserArrow reads
        ' DimAngle1 and DimAngle2, so they must be set before the arrow call below.
        If (AlfX > -90 + 0.01 And AlfX < 90 + 0.01) Or (AlfX > 270 - 0.01 And AlfX < 360 + 0.01) Then
            Me.DimAngle1 = AlfX - 180
            Me.DimAngle2 = AlfX
            AlfDIM = AlfX
        Else
            Me.DimAngle1 = AlfX
            Me.DimAngle2 = AlfX - 180
            AlfDIM = AlfX - 180
        End If
        '上面得到 AlfDim ,Dimangle1,Dimangle2

        DimNum = DimNum + 1
        ' Raises Hn by one and sets TableHex to the new block record's handle. All block entities
        ' built next name it as owner.
        AddUserDimToTable()
        Dim TextString As String

        If MyDim.TextReplace = "" Then
            TextString = DimTextReplace(PBaseLine.Length)
        Else
            TextString = MyDim.TextReplace
        End If


        Dim ArrowDim() As String
        Dim TextDim() As String
        ' Same 110-string layout as in AddHV_Dim: a BLOCK header and three LINEs with handles Hn+1
        ' to Hn+4.
        Dim DimBlockDef(109) As String
        DimBlockDef(0) = "0"
        DimBlockDef(1) = "BLOCK"
        DimBlockDef(2) = "5"
        DimBlockDef(3) = Hex(Hn + 1)
        DimBlockDef(4) = "330"
        DimBlockDef(5) = TableHex
        DimBlockDef(6) = "100"
        DimBlockDef(7) = "AcDbEntity"
        DimBlockDef(8) = "8"
        DimBlockDef(9) = "Dimension"
        DimBlockDef(10) = "100"
        DimBlockDef(11) = "AcDbBlockBegin"
        DimBlockDef(12) = "2"
        DimBlockDef(13) = "*D" & DimNum
        DimBlockDef(14) = "70"
        DimBlockDef(15) = "1"
        DimBlockDef(16) = "10" '两个定位点 (0,0,0)
        DimBlockDef(17) = "0"
        DimBlockDef(18) = "20"
        DimBlockDef(19) = "0"
        DimBlockDef(20) = "30"
        DimBlockDef(21) = "0"
        DimBlockDef(22) = "3"
        DimBlockDef(23) = "*D" & DimNum
        DimBlockDef(24) = "1"
        DimBlockDef(25) = ""
        DimBlockDef(26) = "0"
        DimBlockDef(27) = "LINE" '三条实体 Line
        DimBlockDef(28) = "5"
        DimBlockDef(29) = Hex(Hn + 2)
        DimBlockDef(30) = "330"
        DimBlockDef(31) = TableHex
        DimBlockDef(32) = "100"
        DimBlockDef(33) = "AcDbEntity"
        DimBlockDef(34) = "8"
        DimBlockDef(35) = "Dimension"
        DimBlockDef(36) = "62"
        DimBlockDef(37) = "0"
        DimBlockDef(38) = "370"
        DimBlockDef(39) = "-2"
        DimBlockDef(40) = "100"
        DimBlockDef(41) = "AcDbLine"
        DimBlockDef(42) = "10" '起始点坐标
        DimBlockDef(43) = PLineLeft.Pt1(0)
        DimBlockDef(44) = "20"
        DimBlockDef(45) = PLineLeft.Pt1(1)
        DimBlockDef(46) = "30"
        DimBlockDef(47) = PLineLeft.Pt1(2)
        DimBlockDef(48) = "11" '结束点坐标
        DimBlockDef(49) = PLineLeft.Pt2(0)
        DimBlockDef(50) = "21"
        DimBlockDef(51) = PLineLeft.Pt2(1)
        DimBlockDef(52) = "31"
        DimBlockDef(53) = PLineLeft.Pt2(2)
        DimBlockDef(54) = "0"
        DimBlockDef(55) = "LINE"
        DimBlockDef(56) = "5"
        DimBlockDef(57) = Hex(Hn + 3)
        DimBlockDef(58) = "330"
        DimBlockDef(59) = TableHex
        DimBlockDef(60) = "100"
        DimBlockDef(61) = "AcDbEntity"
        DimBlockDef(62) = "8"
        DimBlockDef(63) = "Dimension"
        DimBlockDef(64) = "62"
        DimBlockDef(65) = "0"
        DimBlockDef(66) = "370"
        DimBlockDef(67) = "-2"
        DimBlockDef(68) = "100"
        DimBlockDef(69) = "AcDbLine"
        DimBlockDef(70) = "10" '起始点坐标
        DimBlockDef(71) = PLineRight.Pt1(0)
        DimBlockDef(72) = "20"
        DimBlockDef(73) = PLineRight.Pt1(1)
        DimBlockDef(74) = "30"
        DimBlockDef(75) = PLineRight.Pt1(2)
        DimBlockDef(76) = "11" '结束点坐标
        DimBlockDef(77) = PLineRight.Pt2(0)
        DimBlockDef(78) = "21"
        DimBlockDef(79) = PLineRight.Pt2(1)
        DimBlockDef(80) = "31"
        DimBlockDef(81) = PLineRight.Pt2(2)
        DimBlockDef(82) = "0"
        DimBlockDef(83) = "LINE"
        DimBlockDef(84) = "5"
        DimBlockDef(85) = Hex(Hn + 4)
        DimBlockDef(86) = "330"
        DimBlockDef(87) = TableHex
        DimBlockDef(88) = "100"
        DimBlockDef(89) = "AcDbEntity"
        DimBlockDef(90) = "8"
        DimBlockDef(91) = "Dimension"
        DimBlockDef(92) = "62"
        DimBlockDef(93) = "0"
        DimBlockDef(94) = "370"
        DimBlockDef(95) = "-2"
        DimBlockDef(96) = "100"

        DimBlockDef(97) = "AcDbLine"
        DimBlockDef(98) = "10" '起始点坐标
        DimBlockDef(99) = PLineDIM.Pt1(0)
        DimBlockDef(100) = "20"
        DimBlockDef(101) = PLineDIM.Pt1(1)
        DimBlockDef(102) = "30"
        DimBlockDef(103) = PLineDIM.Pt1(2)
        DimBlockDef(104) = "11" '结束点坐标
        DimBlockDef(105) = PLineDIM.Pt2(0)
        DimBlockDef(106) = "21"
        DimBlockDef(107) = PLineDIM.Pt2(1)
        DimBlockDef(108) = "31"
        DimBlockDef(109) = PLineDIM.Pt2(2)

        Hn = Hn + 4

        ' Each arrow helper returns two entities and advances Hn by 2. UserArrow additionally
        ' depends on LeftPt, RightPt and the DimAngle fields set above.
        If CTR.ArrowBlock = "" Then
            ArrowDim = SolidArrow(MyDim.LeftArrow, MyDim.RightArrow)
        ElseIf CTR.ArrowBlock = "ARR-1" Then
            ArrowDim = HalfArrow(MyDim.LeftArrow, MyDim.RightArrow)
        Else
            ArrowDim = UserArrow()
        End If

        ' Uses the folded text angle AlfDIM, and writes the baseline ends and pTE as defpoints.
        TextDim = DimTextInBlocks(TextString, AlfDIM, pt, PBaseLine.Pt1, PBaseLine.Pt2, pTE)
        Dim NBlockUnder, NBlockUpper As Integer
        ' Appends the block parts in order (header and lines, arrows, text with ENDBLK); the
        ' offsets are the running sums of each part's length.
        NBlockUnder = UBound(BlocksARR)
        NBlockUpper = UBound(DimBlockDef) + 1 + UBound(ArrowDim) + 1 + UBound(TextDim) + 1
        ReDim Preserve BlocksARR(NBlockUnder + NBlockUpper)
        DimBlockDef.CopyTo(BlocksARR, NBlockUnder + 1)
        ArrowDim.CopyTo(BlocksARR, NBlockUnder + 1 + UBound(DimBlockDef) + 1)
        TextDim.CopyTo(BlocksARR, NBlockUnder + 1 + UBound(DimBlockDef) + 1 + UBound(ArrowDim) + 1)

        ' With a replacement, the entity carries it as group 1 (52 strings); without one it has 50
        ' strings and no group 1.
        If MyDim.TextReplace <> "" Then
            Dim DimEntitis(51) As String
            DimEntitis(0) = "0"
            DimEntitis(1) = "DIMENSION"
            DimEntitis(2) = "5"
            DimEntitis(3) = Hex(Hn + 1) '对话框，dim的数值
            DimEntitis(4) = "330"
            DimEntitis(5) = "1F"
            DimEntitis(6) = "100"
            DimEntitis(7) = "AcDbEntity"
            DimEntitis(8) = "8"
            DimEntitis(9) = "Dimension"
            DimEntitis(10) = "100"
            DimEntitis(11) = "AcDbDimension"
            DimEntitis(12) = "2"
            DimEntitis(13) = "*D" & DimNum
            DimEntitis(14) = "10"
            DimEntitis(15) = pTE(0)
            DimEntitis(16) = "20"
            DimEntitis(17) = pTE(1)
            DimEntitis(18) = "30"
            DimEntitis(19) = pTE(2)
            DimEntitis(20) = "11"
            DimEntitis(21) = pt(0)
            DimEntitis(22) = "21"
            DimEntitis(23) = pt(1)
            DimEntitis(24) = "31"
            DimEntitis(25) = pt(2)

            DimEntitis(26) = "70"
            DimEntitis(27) = "161" '文字不分行，不考虑测量值 
            DimEntitis(28) = "71"
            DimEntitis(29) = "5" '文字在垂直中部，平行于标注线
            DimEntitis(30) = "72"
            DimEntitis(31) = "2"
            DimEntitis(32) = "42"
            ' Raw baseline length as the measurement, without the ScaleK division used for the
            ' displayed text.
            DimEntitis(33) = PBaseLine.Length
            DimEntitis(34) = "1"
            DimEntitis(35) = MyDim.TextReplace
            DimEntitis(36) = "3"
            DimEntitis(37) = CTR.DimStyle '标注样式名
            DimEntitis(38) = "100"
            DimEntitis(39) = "AcDbAlignedDimension"
            DimEntitis(40) = "13"
            DimEntitis(41) = PBaseLine.Pt1(0) '尺寸界线1 起点
            DimEntitis(42) = "23"
            DimEntitis(43) = PBaseLine.Pt1(1)
            DimEntitis(44) = "33"
            DimEntitis(45) = PBaseLine.Pt1(2)
            DimEntitis(46) = "14"
            DimEntitis(47) = PBaseLine.Pt2(0) '尺寸界线2 起点
            DimEntitis(48) = "24"
            DimEntitis(49) = PBaseLine.Pt2(1)
            DimEntitis(50) = "34"
            DimEntitis(51) = PBaseLine.Pt2(2)

            Dim NUBlock As Integer
            NUBlock = UBound(EntitiesARR)
            ReDim Preserve EntitiesARR(NUBlock + UBound(DimEntitis) + 1)
            DimEntitis.CopyTo(EntitiesARR, NUBlock + 1)
            ' Only the DIMENSION entity's single handle is consumed here.
            Hn = Hn + 1
        Else

            Dim DimEntiti2(49) As String

            DimEntiti2(0) = "0"
            DimEntiti2(1) = "DIMENSION"
            DimEntiti2(2) = "5"
            DimEntiti2(3) = Hex(Hn + 1) '对话框，dim的数值
            DimEntiti2(4) = "330"
            DimEntiti2(5) = "1F"
            DimEntiti2(6) = "100"
            DimEntiti2(7) = "AcDbEntity"
            DimEntiti2(8) = "8"
            DimEntiti2(9) = "Dimension"
            DimEntiti2(10) = "100"
            DimEntiti2(11) = "AcDbDimension"
            DimEntiti2(12) = "2"
            DimEntiti2(13) = "*D" & DimNum
            DimEntiti2(14) = "10"
            DimEntiti2(15) = pTE(0)
            DimEntiti2(16) = "20"
            DimEntiti2(17) = pTE(1)
            DimEntiti2(18) = "30"
            DimEntiti2(19) = pTE(2)
            DimEntiti2(20) = "11"
            DimEntiti2(21) = pt(0)
            DimEntiti2(22) = "21"
            DimEntiti2(23) = pt(1)
            DimEntiti2(24) = "31"
            DimEntiti2(25) = pt(2)

            DimEntiti2(26) = "70"
            DimEntiti2(27) = "161" '文字不分行，不考虑测量值 
            DimEntiti2(28) = "71"
            DimEntiti2(29) = "5" '文字在垂直中部，平行于标注线
            DimEntiti2(30) = "72"
            DimEntiti2(31) = "2"
            DimEntiti2(32) = "42"
            DimEntiti2(33) = PBaseLine.Length
            DimEntiti2(34) = "3"
            DimEntiti2(35) = CTR.DimStyle '标注样式名
            DimEntiti2(36) = "100"
            DimEntiti2(37) = "AcDbAlignedDimension"
            DimEntiti2(38) = "13"
            DimEntiti2(39) = PBaseLine.Pt1(0) '尺寸界线1 起点
            DimEntiti2(40) = "23"
            DimEntiti2(41) = PBaseLine.Pt1(1)
            DimEntiti2(42) = "33"
            DimEntiti2(43) = PBaseLine.Pt1(2)
            DimEntiti2(44) = "14"
            DimEntiti2(45) = PBaseLine.Pt2(0) '尺寸界线2 起点
            DimEntiti2(46) = "24"
            DimEntiti2(47) = PBaseLine.Pt2(1)
            DimEntiti2(48) = "34"
            DimEntiti2(49) = PBaseLine.Pt2(2)

            Dim NUBlock As Integer
            NUBlock = UBound(EntitiesARR)
            ReDim Preserve EntitiesARR(NUBlock + UBound(DimEntiti2) + 1)
            DimEntiti2.CopyTo(EntitiesARR, NUBlock + 1)
            Hn = Hn + 1
        End If

        End Using
    End Sub
    ''' <summary>
    ''' 添加平行标注
    ''' </summary>
    ''' <param name="BaseLine">基线</param>
    ''' <param name="TextDistance">标注字符距离标注线距离</param>
    ''' <param name="TextRepalce">标注文字</param>
    ''' <param name="Exchanged">是否调换箭头的方式</param>
    ''' <remarks></remarks>
    Public Sub AddDimAlign(ByVal BaseLine As Entity.Line, ByVal TextDistance As Double, ByVal TextRepalce As String, Optional ByVal Exchanged As Boolean = False)
        Dim LineDim As New Entity.DimAligned(Me.CTR)
        LineDim.BaseLine = Me.CTR.ChangeCoordinates(BaseLine)
        LineDim.BaseLineChanged = True
        LineDim.TextDistance = TextDistance
        LineDim.TextReplace = TextRepalce '半径的时候用
        AddAlignedDim(LineDim)
    End Sub
    ''' <summary>
    ''' 添加平行标注
    ''' </summary>
    ''' <param name="BaseLine">基线</param>
    ''' <param name="TextDistance">标注字符距离标注线距离</param>
    ''' <param name="Space">标注线距离基线长，控制标注线的位置</param>
    ''' <param name="Text">TextReplace 文字替代，半径的时候用</param>
    ''' <param name="Exchanged">是否调换箭头的方式</param>
    ''' <param name="SpaceScaled">Space是否为比例</param>
    ''' <remarks></remarks>
    Public Sub AddDimAlignGroup(ByVal BaseLine As Entity.Line, _
                                ByVal TextDistance As Double, _
                                ByVal Space() As Double, _
                                ByVal Text() As String, _
                                Optional ByVal Exchanged As Boolean = False, _
                                Optional ByVal SpaceScaled As Boolean = False)
        If BaseLine Is Nothing Then Exit Sub
        If Text Is Nothing Then ReDim Text(UBound(Space))

        Dim MyDimAlignedGroup As New Entity.DimAlignedGroup(CTR, Space, Text, TextDistance)
        If Exchanged = True Then
            MyDimAlignedGroup.BaseLineChanged = True
            MyDimAlignedGroup.BaseLine = BaseLine
        Else
            MyDimAlignedGroup.BaseLineChanged = True
            MyDimAlignedGroup.BaseLine = CTR.ChangeCoordinates(BaseLine)
        End If

        MyDimAlignedGroup.SpaceScaled = SpaceScaled
        MyDimAlignedGroup.GetDim()

        If MyDimAlignedGroup.AllDim IsNot Nothing Then
            For i = 0 To UBound(MyDimAlignedGroup.AllDim)
                Me.AddAlignedDim(MyDimAlignedGroup.AllDim(i))
            Next
        End If

    End Sub
    ''' <summary>
    ''' 添加半径标注
    ''' </summary>
    ''' <param name="mydim"></param>
    ''' <remarks></remarks>
    Public Sub AddCurveDim(ByVal mydim As Entity.DimCurve)
        ' Writes a dimension whose dimension line is a polyline, such as an arc-shaped line. It
        ' builds a *Dn block with two extension lines, an LWPOLYLINE for the dimension line,
        ' arrows and text, then a 2-line angular DIMENSION entity. It takes 13 handles from Hn,
        ' plus one xdictionary reference derived from DimNum.
        Using New InvariantNumbers
        If mydim Is Nothing Then Exit Sub
        If mydim.DimLine Is Nothing Then Exit Sub
        ' Only the polyline dimension line is checked. Lines under 0.0001 write nothing; a null
        ' BaseLine, LeftLine or RightLine is not guarded.
        If mydim.DimLine.Length < 0.0001 Then Exit Sub

        Dim PBase As Entity.PLine : PBase = mydim.BaseLine
        Dim PtBase1 As Double()
        Dim PtBase2 As Double()
        Dim PtEnd As Double()
        Dim PL As Entity.PLine : PL = mydim.DimLine

        Dim PBaseLeft As Entity.Line : PBaseLeft = mydim.LeftLine
        Dim PBaseRight As Entity.Line : PBaseRight = mydim.RightLine

        ' Both variables take the same TextPosition. Pclthpt feeds the entity's group 11 and
        ' Pclthpt2 feeds the block's MTEXT insertion point.
        Dim Pclthpt As Double() : Pclthpt = mydim.TextPosition
        Dim Pclthpt2 As Double() : Pclthpt2 = mydim.TextPosition

        ' The arrow points are taken from the unextended polyline ends, before the lengthening
        ' below.
        LeftPt = CType(PL.Pt1.Clone, Double())
        RightPt = CType(PL.Pt2.Clone, Double())

        If PL.Length < 2 * CTR.ArrowSize Then
            If CTR.ArrowBlock = "" Or CTR.ArrowBlock = "CLOSEDBLANK" Then
                PL = PL.Extend(2 * CTR.ArrowSize, 2 * CTR.ArrowSize)
            Else
                PL = PL.Extend(0.625 * CTR.ArrowSize, 0.625 * CTR.ArrowSize)
            End If
        End If

        ' Unlike the straight dimensions, the third defpoint here is the end of the already
        ' extended polyline.
        PtEnd = CType(PL.Pt2.Clone, Double())
        PtBase1 = PBase.Pt1
        PtBase2 = PBase.Pt2


        Dim BZAlf As Double '角度
        Dim BZAlf2 As Double '角度
        Dim BZAlfE As Double '角度
        ' Each polyline angle is folded into (−90°, 90°) and converted to degrees. The middle
        ' angle sets the text rotation; arrows get start + 180 and end. Example: start 10° and end
        ' 80° give DimAngle1 190 and DimAngle2 80.
        BZAlf = PL.MidAngle '弧度
        BZAlf = Math.Atan(Math.Tan(BZAlf))
        BZAlf = BZAlf * 180 / 4 / Math.Atan(1)

        BZAlf2 = PL.StartAngle '弧度
        BZAlf2 = Math.Atan(Math.Tan(BZAlf2))
        BZAlf2 = BZAlf2 * 180 / 4 / Math.Atan(1)

        BZAlfE = PL.EndAngle
        BZAlfE = Math.Atan(Math.Tan(BZAlfE))
        BZAlfE = BZAlfE * 180 / 4 / Math.Atan(1)

        DimAngle1 = BZAlf2 + 180
        DimAngle2 = BZAlfE
        DimNum = DimNum + 1

        ' Must follow the DimNum increment so the record's *Dn name matches the BLOCK and
        ' DIMENSION written below.
        AddUserDimToTable()


        Dim TextString As String

        ' 100 strings: a 26-string BLOCK header, two 28-string LINEs and an 18-string LWPOLYLINE
        ' header. The polyline's vertex pairs follow in DimPline.
        Dim DimBlockDef(99) As String
        DimBlockDef(0) = "0"
        DimBlockDef(1) = "BLOCK"
        DimBlockDef(2) = "5"
        DimBlockDef(3) = Hex(Hn + 1)
        DimBlockDef(4) = "330"
        DimBlockDef(5) = TableHex
        DimBlockDef(6) = "100"
        DimBlockDef(7) = "AcDbEntity"
        DimBlockDef(8) = "8"
        DimBlockDef(9) = "Dimension"
        DimBlockDef(10) = "100"
        DimBlockDef(11) = "AcDbBlockBegin"
        DimBlockDef(12) = "2"
        DimBlockDef(13) = "*D" & DimNum
        DimBlockDef(14) = "70"
        DimBlockDef(15) = "1"
        DimBlockDef(16) = "10" '两个定位点 (0,0,0)
        DimBlockDef(17) = "0"
        DimBlockDef(18) = "20"
        DimBlockDef(19) = "0"
        DimBlockDef(20) = "30"
        DimBlockDef(21) = "0"
        DimBlockDef(22) = "3"
        DimBlockDef(23) = "*D" & DimNum
        DimBlockDef(24) = "1"
        DimBlockDef(25) = ""
        DimBlockDef(26) = "0"
        DimBlockDef(27) = "LINE"
        DimBlockDef(28) = "5"
        DimBlockDef(29) = Hex(Hn + 2)
        DimBlockDef(30) = "330"
        DimBlockDef(31) = TableHex
        DimBlockDef(32) = "100"
        DimBlockDef(33) = "AcDbEntity"
        DimBlockDef(34) = "8"
        DimBlockDef(35) = "Dimension"
        DimBlockDef(36) = "62"
        DimBlockDef(37) = "0"
        DimBlockDef(38) = "370"
        DimBlockDef(39) = "-2"
        DimBlockDef(40) = "100"
        DimBlockDef(41) = "AcDbLine"
        DimBlockDef(42) = "10" '起始点坐标
        DimBlockDef(43) = PBaseLeft.Pt1(0)
        DimBlockDef(44) = "20"
        DimBlockDef(45) = PBaseLeft.Pt1(1)
        DimBlockDef(46) = "30"
        DimBlockDef(47) = PBaseLeft.Pt1(2)
        DimBlockDef(48) = "11" '结束点坐标
        DimBlockDef(49) = PBaseLeft.Pt2(0)
        DimBlockDef(50) = "21"
        DimBlockDef(51) = PBaseLeft.Pt2(1)
        DimBlockDef(52) = "31"
        DimBlockDef(53) = PBaseLeft.Pt2(2)
        DimBlockDef(54) = "0"

        DimBlockDef(55) = "LINE"
        DimBlockDef(56) = "5"
        DimBlockDef(57) = Hex(Hn + 3)
        DimBlockDef(58) = "330"
        DimBlockDef(59) = TableHex
        DimBlockDef(60) = "100"
        DimBlockDef(61) = "AcDbEntity"
        DimBlockDef(62) = "8"
        DimBlockDef(63) = "Dimension"
        DimBlockDef(64) = "62"
        DimBlockDef(65) = "0"
        DimBlockDef(66) = "370"
        DimBlockDef(67) = "-2"
        DimBlockDef(68) = "100"
        DimBlockDef(69) = "AcDbLine"

        DimBlockDef(70) = "10" '起始点坐标
        DimBlockDef(71) = PBaseRight.Pt1(0)
        DimBlockDef(72) = "20"
        DimBlockDef(73) = PBaseRight.Pt1(1)
        DimBlockDef(74) = "30"
        DimBlockDef(75) = PBaseRight.Pt1(2)
        DimBlockDef(76) = "11" '结束点坐标
        DimBlockDef(77) = PBaseRight.Pt2(0)
        DimBlockDef(78) = "21"
        DimBlockDef(79) = PBaseRight.Pt2(1)
        DimBlockDef(80) = "31"
        DimBlockDef(81) = PBaseRight.Pt2(2)

        DimBlockDef(82) = "0"

        DimBlockDef(83) = "LWPOLYLINE"
        DimBlockDef(84) = "5"
        DimBlockDef(85) = Hex(Hn + 4)
        DimBlockDef(86) = "330"
        DimBlockDef(87) = TableHex
        DimBlockDef(88) = "100"
        DimBlockDef(89) = "AcDbEntity"
        DimBlockDef(90) = "8"
        DimBlockDef(91) = "Dimension"

        DimBlockDef(92) = "100"
        DimBlockDef(93) = "AcDbPolyline"
        DimBlockDef(94) = "90"
        ' Group 90 is the vertex count and must equal the number of X/Y pairs that DimPline
        ' supplies.
        DimBlockDef(95) = PL.PtNum
        DimBlockDef(96) = "70"
        DimBlockDef(97) = "0"
        DimBlockDef(98) = "43"
        DimBlockDef(99) = "0"
        ' Four handles used: BLOCK, two LINEs and the LWPOLYLINE.
        Hn = Hn + 4
        ' Four strings per vertex, holding X and Y only; LWPOLYLINE vertices carry no Z. Example:
        ' 5 vertices give 20 strings, indices 0–19.
        Dim DimPline(4 * PL.PtNum - 1) As String

        Dim i As Integer
        For i = 0 To PL.PtNum - 1
            DimPline(4 * i) = "10" '起始点坐标
            DimPline(4 * i + 1) = PL.Pt(i).Pt(0)
            DimPline(4 * i + 2) = "20"
            DimPline(4 * i + 3) = PL.Pt(i).Pt(1)
        Next

        Dim ArrowDim() As String

        If CTR.ArrowBlock = "" Then
            ArrowDim = SolidArrow(mydim.LeftArrow, mydim.RightArrow)
        ElseIf CTR.ArrowBlock = "ARR-1" Then
            ArrowDim = HalfArrow(mydim.LeftArrow, mydim.RightArrow)
        Else
            ArrowDim = UserArrow()
        End If

        Dim TextDim() As String
        If mydim.TextReplace = "" Then
            ' Without a replacement, the displayed value is CenterLine's length scaled by
            ' DimTextReplace, not the polyline's own length.
            TextString = DimTextReplace(mydim.CenterLine.Length)
        Else
            TextString = mydim.TextReplace
        End If

        TextDim = DimTextInBlocks(TextString, BZAlf, Pclthpt2, PtBase1, PtBase2, PtEnd)

        Dim nblock, nblockupper As Integer
        nblock = UBound(BlocksARR)
        ' Part order matters: the vertex pairs must follow the LWPOLYLINE header directly, and the
        ' text part with ENDBLK comes last.
        nblockupper = UBound(DimBlockDef) + 1 + UBound(DimPline) + 1 + UBound(ArrowDim) + 1 + UBound(TextDim) + 1
        ReDim Preserve BlocksARR(nblock + nblockupper)

        DimBlockDef.CopyTo(BlocksARR, nblock + 1)
        DimPline.CopyTo(BlocksARR, nblock + 1 + UBound(DimBlockDef) + 1)
        ArrowDim.CopyTo(BlocksARR, nblock + 1 + UBound(DimBlockDef) + 1 + UBound(DimPline) + 1)
        TextDim.CopyTo(BlocksARR, nblock + 1 + UBound(DimBlockDef) + 1 + UBound(DimPline) + 1 + UBound(ArrowDim) + 1)

        ' 74 strings for the angular DIMENSION entity, including xdictionary and reactor groups
        ' that the straight dimensions do not write.
        Dim DimEntitis(73) As String
        DimEntitis(0) = "0"
        DimEntitis(1) = "DIMENSION"


        DimEntitis(2) = "5"
        DimEntitis(3) = Hex(Hn + 1) '对话框，dim的数值
        DimEntitis(4) = "102"
        DimEntitis(5) = "{ACAD_XDICTIONARY"
        DimEntitis(6) = "360"
        ' Derived from DimNum, not Hn. Example: DimNum 2 gives 902, written as "386".
        DimEntitis(7) = Hex(900 + DimNum)
        DimEntitis(8) = "102"
        DimEntitis(9) = "}"
        DimEntitis(10) = "102"
        DimEntitis(11) = "{ACAD_REACTORS"
        DimEntitis(12) = "330"
        DimEntitis(13) = "1F"
        DimEntitis(14) = "102"
        DimEntitis(15) = "}"
        DimEntitis(16) = "330"
        DimEntitis(17) = "1F"


        DimEntitis(18) = "100"
        DimEntitis(19) = "AcDbEntity"
        DimEntitis(20) = "8"
        DimEntitis(21) = "Dimension"
        DimEntitis(22) = "100"
        DimEntitis(23) = "AcDbDimension"
        DimEntitis(24) = "2"
        DimEntitis(25) = "*D" & DimNum
        ' This entity always carries group 1, either the replacement or the formatted length,
        ' unlike the straight dimension writers.
        DimEntitis(26) = "1"
        DimEntitis(27) = TextString '放缩文字
        DimEntitis(28) = "10"
        DimEntitis(29) = PtBase2(0)
        DimEntitis(30) = "20"
        DimEntitis(31) = PtBase2(1)
        DimEntitis(32) = "30"
        DimEntitis(33) = PtBase2(2)
        DimEntitis(34) = "11"
        DimEntitis(35) = Pclthpt(0)
        DimEntitis(36) = "21"
        DimEntitis(37) = Pclthpt(1)
        DimEntitis(38) = "31"
        DimEntitis(39) = Pclthpt(2)


        DimEntitis(40) = "70"
        DimEntitis(41) = "34"
        DimEntitis(42) = "71"
        DimEntitis(43) = "5" '文字在垂直中部，平行于标注线
        DimEntitis(44) = "42"
        DimEntitis(45) = "0.49762938"
        DimEntitis(46) = "3"
        DimEntitis(47) = CTR.DimStyle '标注样式名
        DimEntitis(48) = "100"

        ' Groups 13–16 take both ends of each extension line, giving the two lines that define the
        ' angle.
        DimEntitis(49) = "AcDb2LineAngularDimension"
        DimEntitis(50) = "13" '尺寸界线1 起点
        DimEntitis(51) = PBaseLeft.Pt1(0)
        DimEntitis(52) = "23"
        DimEntitis(53) = PBaseLeft.Pt1(1)
        DimEntitis(54) = "33"
        DimEntitis(55) = PBaseLeft.Pt1(2)
        DimEntitis(56) = "14" '尺寸界线1 终点
        DimEntitis(57) = PBaseLeft.Pt2(0)
        DimEntitis(58) = "24"
        DimEntitis(59) = PBaseLeft.Pt2(1)
        DimEntitis(60) = "34"
        DimEntitis(61) = PBaseLeft.Pt2(2)
        DimEntitis(62) = "15" '尺寸界线2 起点
        DimEntitis(63) = PBaseRight.Pt1(0)
        DimEntitis(64) = "25"
        DimEntitis(65) = PBaseRight.Pt1(1)
        DimEntitis(66) = "35"
        DimEntitis(67) = PBaseRight.Pt1(2)
        DimEntitis(68) = "16" '尺寸界线2 终点
        DimEntitis(69) = PBaseRight.Pt2(0)
        DimEntitis(70) = "26"
        DimEntitis(71) = PBaseRight.Pt2(1)
        DimEntitis(72) = "36"
        DimEntitis(73) = PBaseRight.Pt2(2)

        Dim NUBlock As Integer
        NUBlock = UBound(EntitiesARR)
        ReDim Preserve EntitiesARR(NUBlock + UBound(DimEntitis) + 1)
        DimEntitis.CopyTo(EntitiesARR, NUBlock + 1)
        Hn = Hn + 1
        End Using
    End Sub

    ''' <summary>
    ''' Registers the next dimension's block record in the tables section: it takes one handle,
    ''' stores it in TableHex and appends a 14-string BLOCK_RECORD named *D plus the current DimNum.
    ''' Callers must raise DimNum first and call this before building the block strings, which read
    ''' TableHex.
    ''' </summary>
    Private Sub AddUserDimToTable()
        Hn = Hn + 1
        TableHex = Hex(Hn)

        Dim NUnder As Integer


        Dim DimRecord(13) As String

        DimRecord(0) = "0"
        DimRecord(1) = "BLOCK_RECORD"
        DimRecord(2) = "5"

        DimRecord(3) = TableHex
        DimRecord(4) = "330"
        DimRecord(5) = "1"
        DimRecord(6) = "100"
        DimRecord(7) = "AcDbSymbolTableRecord"
        DimRecord(8) = "100"
        DimRecord(9) = "AcDbBlockTableRecord"
        DimRecord(10) = "2"
        DimRecord(11) = "*D" & DimNum
        DimRecord(12) = "340"
        DimRecord(13) = "0"

        ' Grow TablesARR by 14 slots and copy the record after its current last element.
        NUnder = UBound(TablesARR)
        ReDim Preserve TablesARR(NUnder + UBound(DimRecord) + 1)
        DimRecord.CopyTo(TablesARR, NUnder + 1)

    End Sub
    ''' <summary>
    ''' Appends a 50-string BLOCK_RECORD named ARR-1 with a fixed list of sixteen 331 entries. It
    ''' takes a handle and overwrites TableHex, so a call between AddUserDimToTable and the block
    ''' build would give the block entities this record as owner.
    ''' </summary>
    Private Sub AddHalfArrowToTable()
        Hn = Hn + 1
        TableHex = Hex(Hn)

        Dim NUnder As Integer


        Dim DimRecord(49) As String
        DimRecord(0) = "0"
        DimRecord(1) = "BLOCK_RECORD"
        DimRecord(2) = "5"

        DimRecord(3) = TableHex
        DimRecord(4) = "330"
        DimRecord(5) = "1"
        DimRecord(6) = "100"
        DimRecord(7) = "AcDbSymbolTableRecord"
        DimRecord(8) = "100"
        DimRecord(9) = "AcDbBlockTableRecord"
        DimRecord(10) = "2"
        DimRecord(11) = "ARR-1"
        DimRecord(12) = "340"
        DimRecord(13) = "0"


        DimRecord(14) = "102"
        DimRecord(15) = "{BLKREFS"
        DimRecord(16) = "331"
        DimRecord(17) = "10000000019"
        DimRecord(18) = "331"
        DimRecord(19) = "10000000020"
        DimRecord(20) = "331"
        DimRecord(21) = "10000000021"
        DimRecord(22) = "331"
        DimRecord(23) = "10000000022"
        DimRecord(24) = "331"
        DimRecord(25) = "10000000023"
        DimRecord(26) = "331"
        DimRecord(27) = "10000000024"
        DimRecord(28) = "331"
        DimRecord(29) = "10000000025"
        DimRecord(30) = "331"
        DimRecord(31) = "10000000026"
        DimRecord(32) = "331"
        DimRecord(33) = "10000000027"
        DimRecord(34) = "331"
        DimRecord(35) = "10000000028"
        DimRecord(36) = "331"
        DimRecord(37) = "10000000029"
        DimRecord(38) = "331"
        DimRecord(39) = "10000000030"
        DimRecord(40) = "331"
        DimRecord(41) = "10000000031"
        DimRecord(42) = "331"
        DimRecord(43) = "10000000032"
        DimRecord(44) = "331"
        DimRecord(45) = "10000000033"
        DimRecord(46) = "331"
        DimRecord(47) = "10000000034"
        DimRecord(48) = "102"
        DimRecord(49) = "}"
        NUnder = UBound(TablesARR)
        ReDim Preserve TablesARR(NUnder + UBound(DimRecord) + 1)
        DimRecord.CopyTo(TablesARR, NUnder + 1)

    End Sub

    ''' <summary>
    ''' Builds two filled SOLID entities (76 strings), one per side, from the first three points of
    ''' each arrow array. Corners are written in the order B, C, A, A; the repeated fourth corner
    ''' makes each a triangle. Each array needs at least three points; handles Hn+1 and Hn+2 are
    ''' used, then Hn advances by 2.
    ''' </summary>
    Private Function SolidArrow(ByVal LeftArrow() As Entity.Point, ByVal RightArrow() As Entity.Point) As String()

        Dim PTLA(2) As Double
        Dim PTLB(2) As Double
        Dim PTLC(2) As Double
        Dim PTRA(2) As Double
        Dim PTRB(2) As Double
        Dim PTRC(2) As Double

        PTLA = LeftArrow(0).Pt
        PTLB = LeftArrow(1).Pt
        PTLC = LeftArrow(2).Pt
        PTRA = RightArrow(0).Pt
        PTRB = RightArrow(1).Pt
        PTRC = RightArrow(2).Pt

        Dim ArrowDim(75) As String


        ArrowDim(0) = "0"
        ArrowDim(1) = "SOLID"
        ArrowDim(2) = "5"
        ArrowDim(3) = Hex(Hn + 1)
        ArrowDim(4) = "330"
        ' Owner is the dimension block record set by AddUserDimToTable, not the model-space owner
        ' used by plain entities.
        ArrowDim(5) = TableHex
        ArrowDim(6) = "100"
        ArrowDim(7) = "AcDbEntity"
        ArrowDim(8) = "8"
        ArrowDim(9) = "Dimension"

        ArrowDim(10) = "62"
        ArrowDim(11) = "0" '随块AttachDim


        ArrowDim(12) = "100"
        ArrowDim(13) = "AcDbTrace"


        ArrowDim(14) = "10" '左顶点
        ArrowDim(15) = PTLB(0)
        ArrowDim(16) = "20"
        ArrowDim(17) = PTLB(1)
        ArrowDim(18) = "30"
        ArrowDim(19) = PTLB(2)
        ArrowDim(20) = "11" '左顶点
        ArrowDim(21) = PTLC(0)
        ArrowDim(22) = "21"
        ArrowDim(23) = PTLC(1)
        ArrowDim(24) = "31"
        ArrowDim(25) = PTLC(2)
        ArrowDim(26) = "12" '左顶点
        ArrowDim(27) = PTLA(0)
        ArrowDim(28) = "22"
        ArrowDim(29) = PTLA(1)
        ArrowDim(30) = "32"
        ArrowDim(31) = PTLA(2)
        ArrowDim(32) = "13" '左顶点
        ArrowDim(33) = PTLA(0)
        ArrowDim(34) = "23"
        ArrowDim(35) = PTLA(1)
        ArrowDim(36) = "33"
        ArrowDim(37) = PTLA(2)
        ArrowDim(38) = "0"
        ArrowDim(39) = "SOLID"
        ArrowDim(40) = "5"
        ArrowDim(41) = Hex(Hn + 2)
        ArrowDim(42) = "330"
        ArrowDim(43) = TableHex
        ArrowDim(44) = "100"
        ArrowDim(45) = "AcDbEntity"
        ArrowDim(46) = "8"
        ArrowDim(47) = "Dimension"

        ArrowDim(48) = "62"
        ArrowDim(49) = "0" '随块AttachDim


        ArrowDim(50) = "100"
        ArrowDim(51) = "AcDbTrace"


        ArrowDim(52) = "10" '右顶点
        ArrowDim(53) = PTRB(0)
        ArrowDim(54) = "20"
        ArrowDim(55) = PTRB(1)
        ArrowDim(56) = "30"
        ArrowDim(57) = PTRB(2)
        ArrowDim(58) = "11" '右顶点
        ArrowDim(59) = PTRC(0)
        ArrowDim(60) = "21"
        ArrowDim(61) = PTRC(1)
        ArrowDim(62) = "31"
        ArrowDim(63) = PTRC(2)
        ArrowDim(64) = "12" '右顶点
        ArrowDim(65) = PTRA(0)
        ArrowDim(66) = "22"
        ArrowDim(67) = PTRA(1)
        ArrowDim(68) = "32"
        ArrowDim(69) = PTRA(2)
        ArrowDim(70) = "13" '右顶点
        ArrowDim(71) = PTRA(0)
        ArrowDim(72) = "23"
        ArrowDim(73) = PTRA(1)
        ArrowDim(74) = "33"
        ArrowDim(75) = PTRA(2)

        Hn = Hn + 2

        Return ArrowDim

    End Function
    ''' <summary>
    ''' Like SolidArrow, but the third corner is the midpoint of points 1 and 2, so each triangle
    ''' covers only half of the arrow. Example: with B at (0, 1) and the opposite corner at (0, −1),
    ''' the triangle uses (0, 0), leaving the half from tip to B's side.
    ''' </summary>
    Private Function HalfArrow(ByVal LeftArrow() As Entity.Point, ByVal RightArrow() As Entity.Point) As String()
        Dim PTLA(2) As Double
        Dim PTLB(2) As Double
        Dim PTLC(2) As Double
        Dim PTRA(2) As Double
        Dim PTRB(2) As Double
        Dim PTRC(2) As Double

        PTLA = CType(LeftArrow(0).Pt.Clone, Double())
        PTLB = CType(LeftArrow(1).Pt.Clone, Double())
        ' Only X and Y are set; the Z of the midpoint corners stays at the array's default 0.
        PTLC(0) = (LeftArrow(1).Pt(0) + LeftArrow(2).Pt(0)) / 2
        PTLC(1) = (LeftArrow(1).Pt(1) + LeftArrow(2).Pt(1)) / 2

        PTRA = CType(RightArrow(0).Pt.Clone, Double())
        PTRB = CType(RightArrow(1).Pt.Clone, Double())
        PTRC(0) = (RightArrow(1).Pt(0) + RightArrow(2).Pt(0)) / 2
        PTRC(1) = (RightArrow(1).Pt(1) + RightArrow(2).Pt(1)) / 2

        Dim ArrowDim(75) As String
        ArrowDim(0) = "0"
        ArrowDim(1) = "SOLID"
        ArrowDim(2) = "5"
        ArrowDim(3) = Hex(Hn + 1)
        ArrowDim(4) = "330"
        ArrowDim(5) = TableHex
        ArrowDim(6) = "100"
        ArrowDim(7) = "AcDbEntity"
        ArrowDim(8) = "8"
        ArrowDim(9) = "Dimension"

        ArrowDim(10) = "62"
        ArrowDim(11) = "0" '随块AttachDim

        ArrowDim(12) = "100"
        ArrowDim(13) = "AcDbTrace"

        ArrowDim(14) = "10" '左顶点
        ArrowDim(15) = PTLB(0)
        ArrowDim(16) = "20"
        ArrowDim(17) = PTLB(1)
        ArrowDim(18) = "30"
        ArrowDim(19) = PTLB(2)
        ArrowDim(20) = "11" '左顶点
        ArrowDim(21) = PTLC(0)
        ArrowDim(22) = "21"
        ArrowDim(23) = PTLC(1)
        ArrowDim(24) = "31"
        ArrowDim(25) = PTLC(2)
        ArrowDim(26) = "12" '左顶点
        ArrowDim(27) = PTLA(0)
        ArrowDim(28) = "22"
        ArrowDim(29) = PTLA(1)
        ArrowDim(30) = "32"
        ArrowDim(31) = PTLA(2)
        ArrowDim(32) = "13" '左顶点
        ArrowDim(33) = PTLA(0)
        ArrowDim(34) = "23"
        ArrowDim(35) = PTLA(1)
        ArrowDim(36) = "33"
        ArrowDim(37) = PTLA(2)
        ArrowDim(38) = "0"

        ArrowDim(39) = "SOLID"
        ArrowDim(40) = "5"
        ArrowDim(41) = Hex(Hn + 2)
        ArrowDim(42) = "330"
        ArrowDim(43) = TableHex
        ArrowDim(44) = "100"
        ArrowDim(45) = "AcDbEntity"
        ArrowDim(46) = "8"
        ArrowDim(47) = "Dimension"

        ArrowDim(48) = "62"
        ArrowDim(49) = "0" '随块AttachDim

        ArrowDim(50) = "100"
        ArrowDim(51) = "AcDbTrace"


        ArrowDim(52) = "10" '右顶点
        ArrowDim(53) = PTRB(0)
        ArrowDim(54) = "20"
        ArrowDim(55) = PTRB(1)
        ArrowDim(56) = "30"
        ArrowDim(57) = PTRB(2)
        ArrowDim(58) = "11" '右顶点
        ArrowDim(59) = PTRC(0)
        ArrowDim(60) = "21"
        ArrowDim(61) = PTRC(1)
        ArrowDim(62) = "31"
        ArrowDim(63) = PTRC(2)
        ArrowDim(64) = "12" '右顶点
        ArrowDim(65) = PTRA(0)
        ArrowDim(66) = "22"
        ArrowDim(67) = PTRA(1)
        ArrowDim(68) = "32"
        ArrowDim(69) = PTRA(2)
        ArrowDim(70) = "13" '右顶点
        ArrowDim(71) = PTRA(0)
        ArrowDim(72) = "23"
        ArrowDim(73) = PTRA(1)
        ArrowDim(74) = "33"
        ArrowDim(75) = PTRA(2)

        Hn = Hn + 2

        Return ArrowDim
    End Function
    ''' <summary>
    ''' Writes two INSERT entities (64 strings) of the block "_" &amp; ArrowBlock, for example
    ''' "_CLOSEDBLANK". They are placed at LeftPt and RightPt, rotated by DimAngle1 and DimAngle2,
    ''' and scaled uniformly by ArrowSize. All four fields must be set by the calling dimension
    ''' method first.
    ''' </summary>
    Private Function UserArrow() As String()
        Dim ArrowDim2(63) As String


        ArrowDim2(0) = "0"
        ArrowDim2(1) = "INSERT"
        ArrowDim2(2) = "5"
        ArrowDim2(3) = Hex(Hn + 1)
        ArrowDim2(4) = "330"
        ArrowDim2(5) = TableHex
        ArrowDim2(6) = "100"
        ArrowDim2(7) = "AcDbEntity"
        ArrowDim2(8) = "8"
        ArrowDim2(9) = "Dimension"
        ArrowDim2(10) = "62"
        ArrowDim2(11) = "0" '随块AttachDim
        ArrowDim2(12) = "370"
        ArrowDim2(13) = "-2"
        ArrowDim2(14) = "100"
        ArrowDim2(15) = "AcDbBlockReference"
        ArrowDim2(16) = "2"
        ArrowDim2(17) = "_" & CTR.ArrowBlock '就是AutoCAD中预定义的 ARROW1 和 CLOSEDBLANK 这两种插入
        ArrowDim2(18) = "10"
        ArrowDim2(19) = LeftPt(0)
        ArrowDim2(20) = "20"
        ArrowDim2(21) = LeftPt(1)
        ArrowDim2(22) = "30"
        ArrowDim2(23) = LeftPt(2)
        ArrowDim2(24) = "41"
        ArrowDim2(25) = CTR.ArrowSize
        ArrowDim2(26) = "42"
        ArrowDim2(27) = CTR.ArrowSize
        ArrowDim2(28) = "43"
        ArrowDim2(29) = CTR.ArrowSize
        ArrowDim2(30) = "50"
        ArrowDim2(31) = Me.DimAngle1
        ArrowDim2(32) = "0"
        ArrowDim2(33) = "INSERT"

        ArrowDim2(34) = "5"
        ArrowDim2(35) = Hex(Hn + 2)
        ArrowDim2(36) = "330"
        ArrowDim2(37) = TableHex
        ArrowDim2(38) = "100"
        ArrowDim2(39) = "AcDbEntity"
        ArrowDim2(40) = "8"
        ArrowDim2(41) = "Dimension"
        ArrowDim2(42) = "62"
        ArrowDim2(43) = "0" '随块AttachDim
        ArrowDim2(44) = "370"
        ArrowDim2(45) = "-2"
        ArrowDim2(46) = "100"
        ArrowDim2(47) = "AcDbBlockReference"
        ArrowDim2(48) = "2"
        ArrowDim2(49) = "_" & CTR.ArrowBlock '就是AutoCAD中预定义的 ARROW1 和 CLOSEDBLANK 这两种插入
        ArrowDim2(50) = "10"
        ArrowDim2(51) = RightPt(0)
        ArrowDim2(52) = "20"
        ArrowDim2(53) = RightPt(1)
        ArrowDim2(54) = "30"
        ArrowDim2(55) = RightPt(2)
        ArrowDim2(56) = "41"
        ArrowDim2(57) = CTR.ArrowSize
        ArrowDim2(58) = "42"
        ArrowDim2(59) = CTR.ArrowSize
        ArrowDim2(60) = "43"
        ArrowDim2(61) = CTR.ArrowSize
        ArrowDim2(62) = "50"
        ArrowDim2(63) = Me.DimAngle2

        ' Two handles used, the same count as the other arrow builders, so the caller's handle
        ' sequence is identical whichever arrow kind is chosen.
        Hn = Hn + 2
        Return ArrowDim2
    End Function

    ''' <summary>
    ''' Produces the last 112 strings of a dimension block: an MTEXT with the dimension text, three
    ''' POINTs on layer Defpoints at the two base points and ClonePt, and the ENDBLK. It uses
    ''' handles Hn+1 to Hn+5 and advances Hn by 5.
    ''' </summary>
    Private Function DimTextInBlocks(ByVal TextReplace As String, ByVal Alf As Double, ByVal TextInsertPt() As Double, ByVal BasePt1() As Double, ByVal BasePt2() As Double, ByVal ClonePt() As Double)

        Dim TextDim(111) As String
        TextDim(0) = "0"
        TextDim(1) = "MTEXT"
        TextDim(2) = "5"
        TextDim(3) = Hex(Hn + 1)
        TextDim(4) = "330"
        TextDim(5) = TableHex
        TextDim(6) = "100"
        TextDim(7) = "AcDbEntity"
        TextDim(8) = "8"
        TextDim(9) = "Text"
        TextDim(10) = "62"
        ' The text colour comes from CTR.SysData rather than "by block" (0) like the other block
        ' entities.
        TextDim(11) = CTR.SysData.Data.TextIndex
        TextDim(12) = "100"
        TextDim(13) = "AcDbMText"
        TextDim(14) = "10" '起始点坐标
        TextDim(15) = TextInsertPt(0)
        TextDim(16) = "20" '起始点坐标
        TextDim(17) = TextInsertPt(1)
        TextDim(18) = "30" '起始点坐标
        TextDim(19) = TextInsertPt(2)
        TextDim(20) = "40" '字符
        TextDim(21) = CTR.DimTextH
        TextDim(22) = "41"
        ' The box width is text height times character count. Example: DimTextH 3.5 and "1250"
        ' give 14; the same value is written for group 48.
        TextDim(23) = CTR.DimTextH * Len(TextReplace)
        TextDim(24) = "48" '字符
        TextDim(25) = CTR.DimTextH * Len(TextReplace)
        TextDim(26) = "1"
        TextDim(27) = TextReplace
        TextDim(28) = "50" '文字角度
        TextDim(29) = Alf '角度
        TextDim(30) = "71" '字符
        TextDim(31) = "5"
        TextDim(32) = "72"
        TextDim(33) = "5"
        TextDim(34) = "7"
        TextDim(35) = "Dim" '字体
        TextDim(36) = "73"
        TextDim(37) = "1"
        TextDim(38) = "44"
        TextDim(39) = "1"

        TextDim(40) = "0"
        TextDim(41) = "POINT"
        TextDim(42) = "5"
        TextDim(43) = Hex(Hn + 2)
        TextDim(44) = "330"
        TextDim(45) = TableHex
        TextDim(46) = "100"
        TextDim(47) = "AcDbEntity"
        TextDim(48) = "8"
        TextDim(49) = "Defpoints"
        TextDim(50) = "62"
        TextDim(51) = "0" '随块AttachDim
        TextDim(52) = "100"
        TextDim(53) = "AcDbPoint"
        TextDim(54) = "10" '起始点坐标
        TextDim(55) = BasePt1(0)
        TextDim(56) = "20"
        TextDim(57) = BasePt1(1)
        TextDim(58) = "30"
        TextDim(59) = BasePt1(2)
        TextDim(60) = "0"
        TextDim(61) = "POINT"
        TextDim(62) = "5"
        TextDim(63) = Hex(Hn + 3)
        TextDim(64) = "330"
        TextDim(65) = TableHex
        TextDim(66) = "100"
        TextDim(67) = "AcDbEntity"
        TextDim(68) = "8"
        TextDim(69) = "Defpoints"
        TextDim(70) = "62"
        TextDim(71) = "0" '随块AttachDim
        TextDim(72) = "100"

        TextDim(73) = "AcDbPoint"
        TextDim(74) = "10" '起始点坐标
        TextDim(75) = BasePt2(0)
        TextDim(76) = "20"
        TextDim(77) = BasePt2(1)
        TextDim(78) = "30"
        TextDim(79) = BasePt2(2)
        TextDim(80) = "0"
        TextDim(81) = "POINT"
        TextDim(82) = "5"
        TextDim(83) = Hex(Hn + 4)
        TextDim(84) = "330"
        TextDim(85) = TableHex
        TextDim(86) = "100"
        TextDim(87) = "AcDbEntity"
        TextDim(88) = "8"
        TextDim(89) = "Defpoints"
        TextDim(90) = "62"
        TextDim(91) = "0" '随块AttachDim
        TextDim(92) = "100"
        TextDim(93) = "AcDbPoint"
        TextDim(94) = "10" '起始点坐标
        TextDim(95) = ClonePt(0)
        TextDim(96) = "20"
        TextDim(97) = ClonePt(1)
        TextDim(98) = "30"
        TextDim(99) = ClonePt(2)

        ' This ENDBLK closes the BLOCK opened by the caller's DimBlockDef, so this array must be
        ' the final part appended for the block.
        TextDim(100) = "0"
        TextDim(101) = "ENDBLK"
        TextDim(102) = "5"
        TextDim(103) = Hex(Hn + 5)
        TextDim(104) = "330"
        TextDim(105) = TableHex
        TextDim(106) = "100"
        TextDim(107) = "AcDbEntity"
        TextDim(108) = "8"
        TextDim(109) = "0"
        TextDim(110) = "100"
        TextDim(111) = "AcDbBlockEnd"

        Hn = Hn + 5
        Return TextDim

    End Function

    ''' <summary>
    ''' 1.获取预先定义好的DXF头文件，
    ''' 2.获取预先定义好的DXF线型等表格文件，
    ''' 3.准备好空白的文件。
    ''' <code>Dim ADXF AsNew AddDxF(CTR) ''有参数的构造函数，GetStart的函数已经放入了这个过程</code>
    ''' </summary>
    ''' <param name="CTR">整图的控制变量</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal CTR As Entity.ControlDWG)

        ' Handles start after 1999, so the first one written is 2000, or "7D0". DimNum starts at 1
        ' and is raised before use, so the first dimension block is *D2. GetStart runs here
        ' because every Add method appends to the arrays it fills.
        Me.CTR = CTR
        Hn = 1999
        DimNum = 1

        GetStart()
    End Sub
    ''' <summary>
    ''' 导入的增加实体前的handle号，后面再加1
    ''' </summary>
    ''' <value>导入的HandleNum</value>
    ''' <returns>增加实体前的Handle号</returns>
    ''' <remarks></remarks>
    Public Property HandleNum() As Integer
        Get
            ' Reads and writes only mhandlenum; changing it does not move the Hn counter.
            Return mhandlenum
        End Get
        Set(ByVal value As Integer)
            mhandlenum = value
        End Set
    End Property
    Private Sub GetStart()
        ' Fills the header, the tables (line types, then text styles, then dimension styles,
        ' joined with Maths.Array.AddArray), the start of the blocks and entities sections, and
        ' the objects. Later appends add to the ends of the tables, blocks and entities.
        HeadersARR = Files.Header(Me.CTR)
        Dim TableLineTypeARR() As String = Files.TABLELineType(Me.CTR)
        Dim TableTextARR() As String = Files.TableText(Me.CTR)
        Dim TableDimARR() As String = Files.TableDim(Me.CTR)

        TablesARR = CType(TableLineTypeARR.Clone(), String())
        TablesARR = Maths.Array.AddArray(TablesARR, TableTextARR)
        TablesARR = Maths.Array.AddArray(TablesARR, TableDimARR)
        BlocksARR = Files.StartBLOCKS(Me.CTR)
        EntitiesARR = Files.StartENTITIES()
        ObjectsARR = Files.Objects(Me.CTR)
    End Sub

    ''' <summary>
    ''' Joins the five sections into HeadersARR and saves them. Call it once, after all Add calls:
    ''' HeadersARR is grown in place, so a second call would append every section again after the
    ''' merged content.
    ''' </summary>
    Public Sub WriteFile()
        Dim N0, n1, n2, n3, n4 As Integer
        N0 = UBound(HeadersARR)
        n1 = UBound(TablesARR)
        n2 = UBound(BlocksARR)
        n3 = UBound(EntitiesARR)
        n4 = UBound(ObjectsARR)

        ' Grows the header array to take the other four sections in order. Example: with UBounds
        ' 9, 19, 29, 39 and 49, the tables start at index 10, the blocks at 30, the entities at 60
        ' and the objects at 100.
        ReDim Preserve HeadersARR(N0 + n1 + 1 + n2 + 1 + n3 + 1 + n4 + 1 + 1)

        TablesARR.CopyTo(HeadersARR, N0 + 1)
        BlocksARR.CopyTo(HeadersARR, N0 + 1 + n1 + 1)
        EntitiesARR.CopyTo(HeadersARR, N0 + 1 + n1 + 1 + n2 + 1)
        ObjectsARR.CopyTo(HeadersARR, N0 + 1 + n1 + 1 + n2 + 1 + n3 + 1)
        Try

            ' gb2312 encoding keeps the Chinese layer names and texts readable in the written
            ' file.
            System.IO.File.WriteAllLines(CTR.DxfFile, HeadersARR, System.Text.Encoding.GetEncoding("gb2312"))

        Catch ex As Exception
            ' On a failed save, the user is told to close the open file and the write is tried
            ' once more. If that second attempt fails, its exception leaves this method.
            MsgBox("DXF文件不能保存，请关闭已打开的DXF图形文件:" & CTR.DxfFile)
            System.IO.File.WriteAllLines(CTR.DxfFile, HeadersARR, System.Text.Encoding.GetEncoding("gb2312"))
        End Try
    End Sub

    ''' <summary>
    ''' 添加直线
    ''' </summary>
    ''' <param name="Pt1">起始点</param>
    ''' <param name="Pt2">终止点</param>
    ''' <param name="Layer">图层</param>
    ''' <param name="LineType">线型</param>
    ''' <param name="LineTypeScale">线型比例</param>
    ''' <remarks></remarks>
    Public Sub AddLine(ByVal Pt1 As Double(), ByVal Pt2 As Double(), ByVal Layer As String, Optional ByVal LineType As String = "Continuous", Optional ByVal LineTypeScale As Double = 1)
        ' Wraps the points into an Entity.Line. The linetype and scale actually written come from
        ' GetLayer's rule for the layer name, not from the arguments.
        Dim Line1 As New Entity.Line

        Line1.Pt1 = Pt1
        Line1.Pt2 = Pt2

        Line1.Layer = Layer
        Line1.LineType = LineType
        Line1.LineTypeScale = LineTypeScale

        AddLine(Line1)
    End Sub
    ''' <summary>
    ''' 添加直线
    ''' </summary>
    ''' <param name="Line1">Entity.line 实体类型。包括起点，终点，所在图层，线型，线型比例</param>
    ''' <remarks></remarks>
    Public Sub AddLine(ByVal Line1 As Entity.Line)
        Using New InvariantNumbers

        If Line1 Is Nothing Then Exit Sub
        If Line1.Pt1 Is Nothing Then Exit Sub
        If Line1.Pt2 Is Nothing Then Exit Sub

        ' Sets the Layer, LineType and LineTypeScale fields written below. Example: layer
        ' "CenterLine" with scale 0 and ScaleK 100 gives CENTER with scale 1; an unknown layer
        ' gives Continuous with scale 1.
        GetLayer(Line1.Layer, Line1.LineTypeScale)
        ' One handle per line, written as hex; with Hn at 1999 the first line gets "7D0".
        Hn = Hn + 1
        Dim HexStr As String
        HexStr = Hex(Hn)
        Dim LineEntity1(27) As String
        LineEntity1(0) = "0"
        LineEntity1(1) = "LINE"
        LineEntity1(2) = "5"
        LineEntity1(3) = HexStr '对话框，dim的数值
        LineEntity1(4) = "330"
        LineEntity1(5) = "1F"
        LineEntity1(6) = "100"
        LineEntity1(7) = "AcDbEntity"
        LineEntity1(8) = "6"
        LineEntity1(9) = LineType
        LineEntity1(10) = "8"
        LineEntity1(11) = Layer
        LineEntity1(12) = "48" 'Lineweight ,常数，单位为毫米的1/100。有效值为从0到211，默认值为 –1 使用。
        ' Group 48 takes the LineTypeScale field chosen by GetLayer.
        LineEntity1(13) = LineTypeScale
        LineEntity1(14) = "100"
        LineEntity1(15) = "AcDbLine"
        LineEntity1(16) = "10" '起始点坐标
        LineEntity1(17) = Line1.Pt1(0)
        LineEntity1(18) = "20"
        LineEntity1(19) = Line1.Pt1(1)
        LineEntity1(20) = "30"
        LineEntity1(21) = Line1.Pt1(2)
        LineEntity1(22) = "11" '结束点坐标
        LineEntity1(23) = Line1.Pt2(0)
        LineEntity1(24) = "21"
        LineEntity1(25) = Line1.Pt2(1)
        LineEntity1(26) = "31"
        LineEntity1(27) = Line1.Pt2(2)

        ' Appends the 28 strings to the end of the entities section.
        CopyToEntities(LineEntity1)
        End Using
    End Sub
    ''' <summary>
    ''' 添加直线
    ''' </summary>
    ''' <param name="line1">Entity.line 实体类型。包括起点，终点，所在图层，线型，线型比例</param>
    ''' <remarks></remarks>
    Public Sub AddLine(ByVal line1 As Entity.Line())
        Using New InvariantNumbers

        If line1 Is Nothing Then Exit Sub

        ' Null entries, or entries missing either point, are skipped without taking a handle; each
        ' other line gets its own GetLayer call and handle.
        For i = 0 To UBound(line1)
            If line1(i) Is Nothing OrElse line1(i).Pt1 Is Nothing OrElse line1(i).Pt2 Is Nothing Then Continue For
            GetLayer(line1(i).Layer, line1(i).LineTypeScale) : Hn = Hn + 1
            Dim HexStr As String : HexStr = Hex(Hn)
            Dim LineEntity1(27) As String
            LineEntity1(0) = "0"
            LineEntity1(1) = "LINE"
            LineEntity1(2) = "5"
            LineEntity1(3) = HexStr '对话框，dim的数值
            LineEntity1(4) = "330"
            LineEntity1(5) = "1F"
            LineEntity1(6) = "100"
            LineEntity1(7) = "AcDbEntity"
            LineEntity1(8) = "6"
            LineEntity1(9) = LineType
            LineEntity1(10) = "8"
            LineEntity1(11) = Layer
            LineEntity1(12) = "48" 'Lineweight ,常数，单位为毫米的1/100。有效值为从0到211，默认值为 –1 使用。
            LineEntity1(13) = LineTypeScale
            LineEntity1(14) = "100"
            LineEntity1(15) = "AcDbLine"
            LineEntity1(16) = "10" '起始点坐标
            LineEntity1(17) = line1(i).Pt1(0)
            LineEntity1(18) = "20"
            LineEntity1(19) = line1(i).Pt1(1)
            LineEntity1(20) = "30"
            LineEntity1(21) = line1(i).Pt1(2)
            LineEntity1(22) = "11" '结束点坐标
            LineEntity1(23) = line1(i).Pt2(0)
            LineEntity1(24) = "21"
            LineEntity1(25) = line1(i).Pt2(1)
            LineEntity1(26) = "31"
            LineEntity1(27) = line1(i).Pt2(2)

            CopyToEntities(LineEntity1)
        Next

        End Using
    End Sub
    ''' <summary>
    ''' 添加一组相连的直接，用Pline定义（Lwpolyline)
    ''' </summary>
    ''' <param name="Pline1">Pline1(0).Pt(0)为第一个环，Pline1(1).Pt(0)为第二个环......</param>
    ''' <remarks></remarks>
    Public Sub AddPLine(ByVal Pline1 As Entity.PLine)
        ' Writes one LWPOLYLINE: a 22-string header followed by four strings per vertex. The layer
        ' decides linetype and scale through GetLayer, as for lines.
        Using New InvariantNumbers
        If Pline1 Is Nothing Then Exit Sub
        If Pline1.Pt1 Is Nothing Then Exit Sub
        If Pline1.Pt2 Is Nothing Then Exit Sub
        GetLayer(Pline1.Layer, Pline1.LineTypeScale)
        Hn = Hn + 1
        Dim HexStr As String = Hex(Hn)

        ' Group 70 flag: 1 marks a closed polyline; open polylines get 128.
        Dim Mark As Integer = 128
        If Pline1.Closed = True Then Mark = 1 '闭合
        Dim PlineStr(21) As String

        PlineStr(0) = "0"
        PlineStr(1) = "LWPOLYLINE"
        PlineStr(2) = "5"
        PlineStr(3) = HexStr '对话框，dim的数值
        PlineStr(4) = "330"
        PlineStr(5) = "1F"
        PlineStr(6) = "100"
        PlineStr(7) = "AcDbEntity"
        PlineStr(8) = "6"
        PlineStr(9) = LineType
        PlineStr(10) = "8"
        PlineStr(11) = Layer
        PlineStr(12) = "48" 'Lineweight ,常数，单位为毫米的1/100。有效值为从0到211，默认值为 –1 使用。
        PlineStr(13) = Me.LineTypeScale
        PlineStr(14) = "100"
        PlineStr(15) = "AcDbPolyline"
        PlineStr(16) = "90"
        PlineStr(17) = Pline1.PtNum
        PlineStr(18) = "70"
        PlineStr(19) = Mark
        PlineStr(20) = "43"
        ' Group 43 sets one constant width for the whole polyline.
        PlineStr(21) = Pline1.ConstantWidth
        ' Extends the header to fit the vertex pairs. Example: 3 vertices give UBound 21+12 = 33,
        ' so 34 strings, with the vertices at 22–33.
        ReDim Preserve PlineStr(21 + 4 * Pline1.PtNum) '增加Pt个，再加最后一个(+1)
        For i = 0 To Pline1.PtNum - 1
            PlineStr(22 + i * 4 + 0) = "10"
            ' Only X and Y are written; any Z of the vertices is dropped.
            PlineStr(22 + i * 4 + 1) = Pline1.Pt(i).Pt(0)
            PlineStr(22 + i * 4 + 2) = "20"
            PlineStr(22 + i * 4 + 3) = Pline1.Pt(i).Pt(1)
        Next
        CopyToEntities(PlineStr)
        End Using
    End Sub
    ''' <summary>
    ''' 添加一组封闭的直接，用Pline定义（Lwpolyline）
    ''' </summary>
    ''' <param name="Pline1">PlineStr(0).Pt(0)为第一个环，PlineStr(1).Pt(0)为第二个环......</param>
    ''' <remarks></remarks>
    Public Sub AddPLine(ByVal Pline1 As Entity.PLine())
        Using New InvariantNumbers
        If Pline1 Is Nothing Then Exit Sub
        Dim Mark As Integer = 128
        ' Each valid polyline is written as its own entity. Mark is reset for every entry, so one
        ' closed polyline does not close the ones after it.
        For j = 0 To UBound(Pline1)
            If Pline1(j) Is Nothing OrElse Pline1(j).Pt1 Is Nothing OrElse Pline1(j).Pt2 Is Nothing Then Continue For
            Mark = 128
            If Pline1(j).Closed = True Then Mark = 1 '闭合
            GetLayer(Pline1(j).Layer, Pline1(j).LineTypeScale)
            Hn = Hn + 1
            Dim HexStr As String = Hex(Hn)

            Dim PlineStr(21) As String

            PlineStr(0) = "0"
            PlineStr(1) = "LWPOLYLINE"
            PlineStr(2) = "5"
            PlineStr(3) = HexStr '对话框，dim的数值
            PlineStr(4) = "330"
            PlineStr(5) = "1F"
            PlineStr(6) = "100"
            PlineStr(7) = "AcDbEntity"
            PlineStr(8) = "6"
            PlineStr(9) = LineType
            PlineStr(10) = "8"
            PlineStr(11) = Layer
            PlineStr(12) = "48" 'Lineweight ,常数，单位为毫米的1/100。有效值为从0到211，默认值为 –1 使用。
            PlineStr(13) = Me.LineTypeScale
            PlineStr(14) = "100"
            PlineStr(15) = "AcDbPolyline"
            PlineStr(16) = "90"
            PlineStr(17) = Pline1(j).PtNum
            PlineStr(18) = "70"
            PlineStr(19) = Mark
            PlineStr(20) = "43"
            PlineStr(21) = Pline1(j).ConstantWidth
            ReDim Preserve PlineStr(21 + 4 * Pline1(j).PtNum) '增加Pt个，再加最后一个(+1)
            For i = 0 To Pline1(j).PtNum - 1
                PlineStr(22 + i * 4 + 0) = "10"
                PlineStr(22 + i * 4 + 1) = Pline1(j).Pt(i).Pt(0)
                PlineStr(22 + i * 4 + 2) = "20"
                PlineStr(22 + i * 4 + 3) = Pline1(j).Pt(i).Pt(1)
            Next
            CopyToEntities(PlineStr)
        Next

        End Using
    End Sub
    ''' <summary>
    ''' 添加一个圆环
    ''' </summary>
    ''' <param name="Point">圆环中心的坐标</param>
    ''' <param name="Radius">圆环半径</param>
    ''' <param name="Layer">圆环所在的图层</param>
    ''' <remarks></remarks>
    Public Sub AddDonut(ByVal Point As Entity.Point, Optional ByVal Radius As Double = 0, Optional ByVal Layer As String = "Hatch")
        ' Draws a filled dot as a closed two-vertex LWPOLYLINE with bulge 1 on both segments,
        ' forming two half circles. The centre line has diameter Radius and the width is Radius,
        ' so the result is a solid disc of radius Radius with no hole.
        Using New InvariantNumbers
        If Point Is Nothing Then Exit Sub
        If Point.Pt Is Nothing Then Exit Sub

        ' A zero radius takes the default 0.5×ScaleK/20; for example, ScaleK 100 gives 2.5.
        If Radius = 0 Then Radius = 0.5 * CTR.ScaleK / 20

        Hn = Hn + 1
        Dim DonutArr(29) As String

        DonutArr(0) = "0" : DonutArr(1) = "LWPOLYLINE"

        DonutArr(2) = "5" : DonutArr(3) = Hex(Hn) '对话框，dim的数值
        DonutArr(4) = "330" : DonutArr(5) = "1F"
        DonutArr(6) = "100" : DonutArr(7) = "AcDbEntity"
        DonutArr(8) = "8" : DonutArr(9) = Layer

        DonutArr(10) = "100" : DonutArr(11) = "AcDbPolyline"
        DonutArr(12) = "90" : DonutArr(13) = "2"
        DonutArr(14) = "70" : DonutArr(15) = "1"
        DonutArr(16) = "43" : DonutArr(17) = Radius
        ' Vertices lie Radius/2 left and right of the centre. Example: centre (10, 5) and Radius 2
        ' give (9, 5) and (11, 5).
        DonutArr(18) = "10" : DonutArr(19) = Point.Pt(0) - Radius / 2 '起始点坐标
        DonutArr(20) = "20" : DonutArr(21) = Point.Pt(1)
        DonutArr(22) = "42" : DonutArr(23) = "1"
        DonutArr(24) = "10" : DonutArr(25) = Point.Pt(0) + Radius / 2 '起始点坐标
        DonutArr(26) = "20" : DonutArr(27) = Point.Pt(1)
        DonutArr(28) = "42" : DonutArr(29) = "1"

        CopyToEntities(DonutArr)

        End Using
    End Sub
    ''' <summary>
    ''' 添加一组圆环，和直接一样每个环间不能有重叠部分
    ''' </summary>
    ''' <param name="Donuts"></param>
    ''' <remarks></remarks>
    Public Sub AddDonut(ByVal Donuts() As Entity.Donut)
        ' Each Donut is passed to the point-array overload, which always uses layer "Hatch".
        If Donuts Is Nothing Then Exit Sub
        For i = 0 To UBound(Donuts)
            Me.AddDonut(Donuts(i).Points, Donuts(i).Radius)
        Next
    End Sub
    ''' <summary>
    ''' 添加一组圆环，
    ''' </summary>
    ''' <param name="Point">圆环中心的坐标</param>
    ''' <param name="Radius">圆环半径</param>
    ''' <remarks></remarks>
    Public Sub AddDonut(ByVal Point() As Entity.Point, Optional ByVal Radius As Double = 0)
        Using New InvariantNumbers
        If Point Is Nothing Then Exit Sub
        Dim Layer As String = "Hatch"
        ' The default radius is computed once for the whole array; every valid point gets its own
        ' handle and its own 30-string entity.
        If Radius = 0 Then Radius = 0.5 * CTR.ScaleK / 20

        For i = 0 To UBound(Point)
            If Point(i) Is Nothing OrElse Point(i).Pt Is Nothing Then Continue For
            Hn = Hn + 1
            Dim DonutArr(29) As String

            DonutArr(0) = "0"
            DonutArr(1) = "LWPOLYLINE"

            DonutArr(2) = "5"
            DonutArr(3) = Hex(Hn) '对话框，dim的数值
            DonutArr(4) = "330"
            DonutArr(5) = "1F"
            DonutArr(6) = "100"
            DonutArr(7) = "AcDbEntity"
            DonutArr(8) = "8"
            DonutArr(9) = Layer

            DonutArr(10) = "100"
            DonutArr(11) = "AcDbPolyline"
            DonutArr(12) = "90"
            DonutArr(13) = "2"
            DonutArr(14) = "70"
            DonutArr(15) = "1"
            DonutArr(16) = "43"
            DonutArr(17) = Radius
            DonutArr(18) = "10"
            DonutArr(19) = Point(i).Pt(0) - Radius / 2 '起始点坐标
            DonutArr(20) = "20"
            DonutArr(21) = Point(i).Pt(1)
            DonutArr(22) = "42"
            DonutArr(23) = "1"
            DonutArr(24) = "10"
            DonutArr(25) = Point(i).Pt(0) + Radius / 2 '起始点坐标
            DonutArr(26) = "20"
            DonutArr(27) = Point(i).Pt(1)
            DonutArr(28) = "42"
            DonutArr(29) = "1"

            CopyToEntities(DonutArr)

        Next
        End Using
    End Sub

    ''' <summary>
    ''' 添加一组Hatch 多直线围成，如果一个圆环的外围有好几条也能请包括。
    ''' </summary>
    ''' <param name="Hatch">具体参见实体的定义ENTITY.HATCH</param>
    ''' <remarks></remarks>
    Public Sub AddHatch(ByVal Hatch As Entity.Hatch)
        ' Writes one solid-fill HATCH per non-null boundary polyline, each with a single path made
        ' of straight edges. All entities are collected in one fixed buffer and appended together
        ' at the end.
        Using New InvariantNumbers

        ' The preallocated buffer holds 100001 strings: 70 per boundary plus 10 per edge. A
        ' boundary of about 9,990 edges fills it, and going past the end raises an exception.
        Dim Mystr(100000) As String

        Dim I, J, K As Integer
        K = 0

        ' K is the next free slot in Mystr. Each boundary adds 36 header strings, 10 per edge and
        ' 34 closing strings.
        For I = 0 To UBound(Hatch.OutPline)
            If Hatch.OutPline(I) Is Nothing Then Continue For
            Hn = Hn + 1
            Mystr(K + 0) = "0"
            Mystr(K + 1) = "HATCH"
            Mystr(K + 2) = "5"
            Mystr(K + 3) = Hex(Hn) '对话框，dim的数值
            Mystr(K + 4) = "330"
            Mystr(K + 5) = "1F"
            Mystr(K + 6) = "100"
            Mystr(K + 7) = "AcDbEntity"
            Mystr(K + 8) = "8"
            Mystr(K + 9) = "Hatch"
            Mystr(K + 10) = "100"
            Mystr(K + 11) = "AcDbHatch"
            Mystr(K + 12) = "10"
            Mystr(K + 13) = "0"
            Mystr(K + 14) = "20"
            Mystr(K + 15) = "0"
            Mystr(K + 16) = "30"
            Mystr(K + 17) = "0"
            Mystr(K + 18) = "210"
            Mystr(K + 19) = "0"
            Mystr(K + 20) = "220"
            Mystr(K + 21) = "0"
            Mystr(K + 22) = "230"
            Mystr(K + 23) = "1"
            Mystr(K + 24) = "2"
            Mystr(K + 25) = Hatch.PatternName
            Mystr(K + 26) = "70"
            Mystr(K + 27) = "0" '实心
            Mystr(K + 28) = "71"
            Mystr(K + 29) = "1"
            Mystr(K + 30) = "91"
            Mystr(K + 31) = "1"
            Mystr(K + 32) = "92"
            Mystr(K + 33) = "1"
            Mystr(K + 34) = "93"
            ' Group 93 is the edge count. The boundary's first point is expected to repeat as its
            ' last, so 5 points describing a square give 4 edges.
            Mystr(K + 35) = Hatch.OutPline(I).PtNum - 1 '这是线数目，所以要减1，第一点和最后一点重复
            K = K + 36
            ' Each edge joins point J to point J+1, so the loop stops one before the last point.
            For J = 0 To Hatch.OutPline(I).PtNum - 2
                Mystr(K + 0) = "72"
                Mystr(K + 1) = "1"
                Mystr(K + 2) = "10"
                Mystr(K + 3) = Hatch.OutPline(I).Pt(J).Pt(0)
                Mystr(K + 4) = "20"
                Mystr(K + 5) = Hatch.OutPline(I).Pt(J).Pt(1)
                Mystr(K + 6) = "11"
                Mystr(K + 7) = Hatch.OutPline(I).Pt(J + 1).Pt(0)
                Mystr(K + 8) = "21"
                Mystr(K + 9) = Hatch.OutPline(I).Pt(J + 1).Pt(1)
                K = K + 10
            Next

            ' Closes the boundary path and sets the pattern data. Angle, spacing and offsets scale
            ' with PatternScale, and group 98 declares one seed point at the origin.
            Mystr(K + 0) = "97"
            Mystr(K + 1) = "1"
            Mystr(K + 2) = "330"
            Mystr(K + 3) = "AA"
            Mystr(K + 4) = "75"
            Mystr(K + 5) = "0" 'X
            Mystr(K + 6) = "76"
            Mystr(K + 7) = "1" 'Y
            Mystr(K + 8) = "52"
            Mystr(K + 9) = "0" '角度
            Mystr(K + 10) = "41"
            Mystr(K + 11) = Hatch.PatternScale
            Mystr(K + 12) = "77"
            Mystr(K + 13) = "0"
            Mystr(K + 14) = "78"
            Mystr(K + 15) = "1"
            Mystr(K + 16) = "53"
            Mystr(K + 17) = "45"
            Mystr(K + 18) = "43"
            Mystr(K + 19) = "0"
            Mystr(K + 20) = "44"
            Mystr(K + 21) = "0"
            Mystr(K + 22) = "45"
            Mystr(K + 23) = -2.24506403 * Hatch.PatternScale
            Mystr(K + 24) = "46"
            Mystr(K + 25) = 2.24506403 * Hatch.PatternScale
            Mystr(K + 26) = "79"
            Mystr(K + 27) = "0"
            Mystr(K + 28) = "98"
            Mystr(K + 29) = "1"
            Mystr(K + 30) = "10"
            Mystr(K + 31) = "0"
            Mystr(K + 32) = "20"
            Mystr(K + 33) = "0"
            K = K + 34
        Next

        ' K stays 0 when every boundary is null; any written hatch adds at least 70 strings, so
        ' the test only skips the empty case.
        If K > 30 Then '至少大于30
            ' Trims the buffer to the K strings actually filled before they are appended. Example:
            ' one square boundary gives 36+40+34 = 110.
            ReDim Preserve Mystr(K - 1)
            CopyToEntities(Mystr)
        End If

        End Using
    End Sub
    ''' <summary>
    ''' 添加一个圆
    ''' </summary>
    ''' <param name="Circle">Entity.Circle 结构为Entity.Circle</param>
    ''' <remarks></remarks>
    Public Sub AddCircle(ByVal Circle As Entity.Circle)
        ' Writes a 20-string CIRCLE. GetLayer supplies only the layer name here; the group 48
        ' value is taken from Circle.LineTypeScale, and no group 6 or 330 is written.
        Using New InvariantNumbers
        If Circle Is Nothing OrElse Circle.Radius <= 0 Then Exit Sub
        GetLayer(Circle.Layer, 0)
        Hn = Hn + 1
        Dim HexStr As String = Hex(Hn)

        Dim CircleStr(19) As String

        CircleStr(0) = "0"
        CircleStr(1) = "CIRCLE"
        CircleStr(2) = "5"
        CircleStr(3) = HexStr '对话框，dim的数值
        CircleStr(4) = "100"
        CircleStr(5) = "AcDbEntity"


        CircleStr(6) = "8"
        CircleStr(7) = Layer
        CircleStr(8) = "48" 'Lineweight ,常数，单位为毫米的1/100。有效值为从0到211，默认值为 –1 使用。
        CircleStr(9) = Circle.LineTypeScale

        CircleStr(10) = "100"
        CircleStr(11) = "AcDbCircle"

        CircleStr(12) = "10" '起始点坐标
        CircleStr(13) = Circle.Center(0)
        CircleStr(14) = "20"
        CircleStr(15) = Circle.Center(1)
        CircleStr(16) = "30"
        CircleStr(17) = Circle.Center(2)

        CircleStr(18) = "40"
        CircleStr(19) = Circle.Radius

        CopyToEntities(CircleStr)


        End Using
    End Sub

    ''' <summary>
    ''' 添加一个圆
    ''' </summary>
    ''' <param name="Layer">所在图层</param>
    ''' <param name="Center">圆心</param>
    ''' <param name="Radius">半径</param>
    ''' <param name="LineType">线型</param>
    ''' <param name="LineTypeScale">线型比例</param>
    ''' <remarks></remarks>
    Public Sub AddCircle(ByVal Center As Double(), ByVal Radius As Double, ByVal Layer As String, Optional ByVal LineType As String = "Continuous", Optional ByVal LineTypeScale As Double = 1)
        ' A missing centre or a non-positive radius returns before any Entity.Circle is built.
        If Center Is Nothing Or Radius <= 0 Then Exit Sub

        Dim Circle1 As New Entity.Circle

        Circle1.Center = Center
        Circle1.Radius = Radius

        Circle1.Layer = Layer
        Circle1.LineType = LineType
        Circle1.LineTypeScale = LineTypeScale

        AddCircle(Circle1)
    End Sub
    ''' <summary>
    ''' 添加多个圆
    ''' </summary>
    ''' <param name="Circle">Entity.Circle 实体类型。包括圆心，半径，所在图层，线型，线型比例</param>
    ''' <remarks></remarks>
    Public Sub AddCircle(ByVal Circle As Entity.Circle())
        Using New InvariantNumbers

        For i = 0 To UBound(Circle)
            ' In the array form, radii up to 0.0001 are skipped, not just those ≤ 0. Each valid
            ' circle gets its own GetLayer call and handle.
            If Circle(i) Is Nothing OrElse Circle(i).Center Is Nothing OrElse Circle(i).Radius <= 0.0001 Then Continue For

            GetLayer(Circle(i).Layer, 0) : Hn = Hn + 1
            Dim HexStr As String : HexStr = Hex(Hn)

            Dim CircleStr(19) As String

            CircleStr(0) = "0"
            CircleStr(1) = "CIRCLE"
            CircleStr(2) = "5"
            CircleStr(3) = HexStr '对话框，dim的数值
            CircleStr(4) = "100"
            CircleStr(5) = "AcDbEntity"

            CircleStr(6) = "8"
            CircleStr(7) = Layer
            CircleStr(8) = "48" 'Lineweight ,常数，单位为毫米的1/100。有效值为从0到211，默认值为 –1 使用。
            CircleStr(9) = Circle(i).LineTypeScale

            CircleStr(10) = "100"
            CircleStr(11) = "AcDbCircle"

            CircleStr(12) = "10" '起始点坐标
            CircleStr(13) = Circle(i).Center(0)
            CircleStr(14) = "20"
            CircleStr(15) = Circle(i).Center(1)
            CircleStr(16) = "30"
            CircleStr(17) = Circle(i).Center(2)

            CircleStr(18) = "40"
            CircleStr(19) = Circle(i).Radius

            CopyToEntities(CircleStr)


        Next
        End Using
    End Sub
    ''' <summary>
    ''' 添加圆弧
    ''' </summary>
    ''' <param name="Arc">Entity.Arc 定义中心，半径，起点角度，终点角度，所在图层，线型，线型比例</param>
    ''' <remarks></remarks>
    Public Sub AddArc(ByVal Arc As Entity.ARC)
        ' Writes a 30-string ARC. Centre and radius sit under the AcDbCircle subclass, and the
        ' angles under AcDbArc.
        Using New InvariantNumbers

        If Arc Is Nothing OrElse Arc.Center Is Nothing OrElse Arc.Radius <= 0 Then Exit Sub
        GetLayer(Arc.Layer, 0)

        Hn = Hn + 1
        Dim HexStr As String : HexStr = Hex(Hn)
        Dim SA As Double, EA As Double
        ' The stored angles are radians; DXF wants degrees. Example: π/2 gives 90.
        SA = Arc.StartAngle * 180 / 4 / Math.Atan(1)
        EA = Arc.EndAngle * 180 / 4 / Math.Atan(1)

        Dim CircleStr(29) As String

        CircleStr(0) = "0"
        CircleStr(1) = "ARC"
        CircleStr(2) = "5"
        CircleStr(3) = HexStr '对话框，dim的数值
        CircleStr(4) = "330"
        CircleStr(5) = "1F"
        CircleStr(6) = "100"
        CircleStr(7) = "AcDbEntity"
        CircleStr(8) = "6"
        ' Linetype and the group 48 value come from the GetLayer fields.
        CircleStr(9) = LineType
        CircleStr(10) = "8"
        CircleStr(11) = Layer
        CircleStr(12) = "48" 'Lineweight ,常数，单位为毫米的1/100。有效值为从0到211，默认值为 –1 使用。
        CircleStr(13) = Me.LineTypeScale
        CircleStr(14) = "100"
        CircleStr(15) = "AcDbCircle"
        CircleStr(16) = "10"
        CircleStr(17) = Arc.Center(0)
        CircleStr(18) = "20"
        CircleStr(19) = Arc.Center(1)
        CircleStr(20) = "30"
        CircleStr(21) = Arc.Center(2)
        CircleStr(22) = "40"
        CircleStr(23) = Arc.Radius
        CircleStr(24) = "100"
        CircleStr(25) = "AcDbArc"
        CircleStr(26) = "50"
        CircleStr(27) = SA
        CircleStr(28) = "51"
        CircleStr(29) = EA
        CopyToEntities(CircleStr)

        End Using
    End Sub
    ''' <summary>
    ''' 添加一组圆弧
    ''' </summary>
    ''' <param name="Arc">Entity.Arc() 定义中心，半径，起点角度，终点角度，所在图层，线型，线型比例</param>
    ''' <remarks></remarks>
    Public Sub AddArc(ByVal Arc As Entity.ARC())
        ' Same per-arc layout as the single AddArc. Null entries and radii up to 0.0001 are
        ' skipped without taking a handle.
        Using New InvariantNumbers
        If Arc Is Nothing Then Exit Sub

        For i = 0 To UBound(Arc)
            If Arc(i) Is Nothing OrElse Arc(i).Center Is Nothing OrElse Arc(i).Radius <= 0.0001 Then Continue For
            GetLayer(Arc(i).Layer, 0)
            Hn = Hn + 1

            Dim HexStr As String : HexStr = Hex(Hn)
            Dim SA As Double, EA As Double
            SA = Arc(i).StartAngle * 180 / 4 / Math.Atan(1)
            EA = Arc(i).EndAngle * 180 / 4 / Math.Atan(1)

            Dim CircleStr(29) As String

            CircleStr(0) = "0"
            CircleStr(1) = "ARC"
            CircleStr(2) = "5"
            CircleStr(3) = HexStr '对话框，dim的数值
            CircleStr(4) = "330"
            CircleStr(5) = "1F"
            CircleStr(6) = "100"
            CircleStr(7) = "AcDbEntity"
            CircleStr(8) = "6"
            CircleStr(9) = LineType
            CircleStr(10) = "8"
            CircleStr(11) = Layer
            CircleStr(12) = "48" 'Lineweight ,常数，单位为毫米的1/100。有效值为从0到211，默认值为 –1 使用。
            CircleStr(13) = Me.LineTypeScale
            CircleStr(14) = "100"
            CircleStr(15) = "AcDbCircle"
            CircleStr(16) = "10"
            CircleStr(17) = Arc(i).Center(0)
            CircleStr(18) = "20"
            CircleStr(19) = Arc(i).Center(1)
            CircleStr(20) = "30"
            CircleStr(21) = Arc(i).Center(2)
            CircleStr(22) = "40"
            CircleStr(23) = Arc(i).Radius
            CircleStr(24) = "100"
            CircleStr(25) = "AcDbArc"
            CircleStr(26) = "50"
            CircleStr(27) = SA
            CircleStr(28) = "51"
            CircleStr(29) = EA
            CopyToEntities(CircleStr)

        Next
        End Using
    End Sub
    ''' <summary>
    ''' 添加文字标注
    ''' </summary>
    ''' <param name="Text">Entity.Text  包括文字内容，插入点，文字高度，文字宽度，角度，字样类型</param>
    ''' <remarks></remarks>
    Public Sub AddText(ByVal Text As Entity.Text)
        ' Writes a single-line TEXT entity, always on layer "Text". Empty strings are skipped; a
        ' zero height falls back to DimTextH and a zero width factor to 0.8.
        Using New InvariantNumbers

        If Text Is Nothing OrElse Text.TextString = "" Then Exit Sub

        Dim Align As Integer = Text.Alignment, Attachment As Integer = 0, H, W, Alf As Double
        H = Text.Height : If H = 0 Then H = CTR.DimTextH


        W = Text.Width : If W = 0 Then W = 0.8

        ' Radians to degrees. Example: 0.5236 gives about 30.
        Alf = Text.Angle * 180 / 4 / Math.Atan(1)

        Hn = Hn + 1
        Dim HexStr As String : HexStr = Hex(Hn)


        Dim TEXT1(35) As String
        TEXT1(0) = "0"
        TEXT1(1) = "TEXT"


        TEXT1(2) = "5"
        TEXT1(3) = HexStr '对话框，dim的数值
        TEXT1(4) = "100"
        TEXT1(5) = "AcDbEntity"
        TEXT1(6) = "8"
        TEXT1(7) = "Text"
        TEXT1(8) = "100"
        TEXT1(9) = "AcDbText"

        TEXT1(10) = "10" '起始点坐标
        TEXT1(11) = Text.InsertPt(0)
        TEXT1(12) = "20"
        TEXT1(13) = Text.InsertPt(1)
        TEXT1(14) = "30"
        TEXT1(15) = Text.InsertPt(2)


        TEXT1(16) = "40" '字符
        TEXT1(17) = H
        TEXT1(18) = "50"

        TEXT1(19) = Alf
        TEXT1(20) = "41"
        TEXT1(21) = W
        TEXT1(22) = "1"
        TEXT1(23) = Text.TextString

        TEXT1(24) = "7"
        TEXT1(25) = Text.TextStyle


        TEXT1(26) = "72" '字符
        TEXT1(27) = Align

        ' Group 11 repeats the insertion point, so justified text (group 72) is anchored at the
        ' same place as left-aligned text.
        TEXT1(28) = "11" '起始点坐标
        TEXT1(29) = Text.InsertPt(0)
        TEXT1(30) = "21"
        TEXT1(31) = Text.InsertPt(1)
        TEXT1(32) = "31"
        TEXT1(33) = Text.InsertPt(2)

        TEXT1(34) = "100"
        TEXT1(35) = "AcDbText"

        CopyToEntities(TEXT1)

        End Using
    End Sub
    ''' <summary>
    ''' 添加一组文字标注
    ''' </summary>
    ''' <param name="Text">Entity.Text 包括文字内容，插入点，文字高度，文字宽度，角度，字样类型</param>
    ''' <remarks></remarks>
    Public Sub AddText(ByVal Text() As Entity.Text)
        Using New InvariantNumbers
        If Text Is Nothing Then Exit Sub

        For j = 0 To UBound(Text)
            ' Null items, items without an insertion point, and empty strings are skipped before
            ' any handle is taken.
            If Text(j) Is Nothing OrElse Text(j).InsertPt Is Nothing OrElse Text(j).TextString = "" Then Continue For

            Dim Align As Integer = Text(j).Alignment, Attachment As Integer = 0, H, W, Alf As Double
            H = Text(j).Height : If H = 0 Then H = CTR.DimTextH


            W = Text(j).Width : If W = 0 Then W = 0.8

            Alf = Text(j).Angle * 180 / 4 / Math.Atan(1)

            Hn = Hn + 1
            Dim HexStr As String
            HexStr = Hex(Hn)
            Dim TEXT1(35) As String
            TEXT1(0) = "0"
            TEXT1(1) = "TEXT"
            TEXT1(2) = "5"
            TEXT1(3) = HexStr '对话框，dim的数值
            TEXT1(4) = "100"
            TEXT1(5) = "AcDbEntity"
            TEXT1(6) = "8"
            TEXT1(7) = "Text"
            TEXT1(8) = "100"
            TEXT1(9) = "AcDbText"

            TEXT1(10) = "10" '起始点坐标
            TEXT1(11) = Text(j).InsertPt(0)
            TEXT1(12) = "20"
            TEXT1(13) = Text(j).InsertPt(1)
            TEXT1(14) = "30"
            TEXT1(15) = Text(j).InsertPt(2)
            TEXT1(16) = "40" '字符
            TEXT1(17) = H
            TEXT1(18) = "50"
            TEXT1(19) = Alf
            TEXT1(20) = "41"
            TEXT1(21) = W
            TEXT1(22) = "1"
            TEXT1(23) = Text(j).TextString
            TEXT1(24) = "7"
            TEXT1(25) = Text(j).TextStyle


            TEXT1(26) = "72" '字符
            TEXT1(27) = Align

            TEXT1(28) = "11" '起始点坐标
            TEXT1(29) = Text(j).InsertPt(0)
            TEXT1(30) = "21"
            TEXT1(31) = Text(j).InsertPt(1)
            TEXT1(32) = "31"
            TEXT1(33) = Text(j).InsertPt(2)

            TEXT1(34) = "100"
            TEXT1(35) = "AcDbText"

            CopyToEntities(TEXT1)

        Next

        End Using
    End Sub

    ''' <summary>
    ''' Inserts a block reference whose name is built from a grade and a diameter, on layer "Text".
    ''' The rotation is converted to degrees, the block is scaled uniformly by ScaleK, and Z is
    ''' fixed at 0.
    ''' </summary>
    Public Sub InsertFai(ByVal Pt() As Double, ByVal Diameter As Integer, Optional ByVal Height As Double = 2, Optional ByVal ScaleK As Double = 1, Optional ByVal Angle As Double = 0, Optional ByVal Grade As Short = 0)
        Using New InvariantNumbers
        ' The conversion happens before the null check, so a null point still returns without
        ' writing anything.
        Angle = Angle * 180 / 4 / Math.Atan(1)
        If Pt Is Nothing Then Exit Sub
        ' With Grade 0, the grade comes from the diameter: up to 10 gives grade 1, anything larger
        ' gives grade 2.
        If Grade = 0 Then
            If Diameter <= 10 Then Grade = 1 Else Grade = 2
        End If
        Dim strfai As String, FAIStr As String
        If Grade = 1 Then FAIStr = "I" Else FAIStr = "II"
        ' Example: grade 2 and diameter 12 give the block name "FII12"; grade 1 and 8 give "FI8".
        strfai = "F" & FAIStr & Diameter
        Dim BlockScale As Double = ScaleK '按1确定的
        Hn = Hn + 1
        Dim FAI(27) As String

        FAI(0) = "0"
        FAI(1) = "INSERT"
        FAI(2) = "5"
        FAI(3) = Hex(Hn)
        FAI(4) = "330"
        FAI(5) = "1F"
        FAI(6) = "100"
        FAI(7) = "AcDbEntity"
        FAI(8) = "8"
        FAI(9) = "Text"

        FAI(10) = "100"
        FAI(11) = "AcDbBlockReference"
        FAI(12) = "2"
        FAI(13) = strfai

        FAI(14) = "10" '插入点坐标
        FAI(15) = Pt(0)
        FAI(16) = "20"
        FAI(17) = Pt(1)
        FAI(18) = "30"
        FAI(19) = "0"

        FAI(20) = "50"
        FAI(21) = Angle
        FAI(22) = "41"
        FAI(23) = BlockScale
        FAI(24) = "42"
        FAI(25) = BlockScale
        FAI(26) = "43"
        FAI(27) = BlockScale

        CopyToEntities(FAI)


        End Using
    End Sub
    Public Sub InsertFai(ByVal FAI As Entity.GreekF)
        ' Forwards every field of the GreekF to the point-based InsertFai.
        Me.InsertFai(FAI.InsertPt, FAI.Diameter, FAI.Height, FAI.ScaleK, FAI.Angle, FAI.Grade)
    End Sub
    ''' <summary>
    ''' 文字插入点的坐标（在使用MTEXT的时候，该点对应于用户选择的附着点。）
    ''' </summary>
    ''' <param name="TextString">文本字符串。如果文本包含多行，则字符串将包含换行符。</param>
    ''' <param name="InsertPt">插入点 ,X As Object, Y As Object, [Z As Object]</param>
    ''' <param name="Height"> 以图形单位为单位的文字高度 Optional</param>
    ''' <param name="Width">以X比例因子为单位的字符串宽度（这不是物理宽度）， 例如：W = TextObj.ScaleFactor * TextObj.Width </param>
    ''' <param name="Alignment">文本文字的对齐方式 COMCONST.ALIGN Optional</param>
    ''' <remarks></remarks>
    Public Sub AddText(ByVal TextString As String, ByVal InsertPt() As Double, ByVal Height As Double, ByVal Width As Double, ByVal Alignment As Entity.Text.acAlignment)

        ' A null insertion point returns at once; the other arguments are packed into an
        ' Entity.Text and written by AddText.
        If InsertPt Is Nothing Then Exit Sub
        Dim TEXT1 As New Entity.Text

        TEXT1.TextString = TextString
        TEXT1.InsertPt = InsertPt
        TEXT1.Height = Height


        TEXT1.Width = Width
        TEXT1.Alignment = Alignment

        AddText(TEXT1)
    End Sub
    ''' <summary>
    ''' Turns a drawing length into the displayed dimension value. The length is made absolute,
    ''' converted by unit and divided by ScaleK, then rounded through FormatCurrency to 0 (metres),
    ''' 1 (centimetres) or 3 (millimetres) decimals. Example: metres, ScaleK 100 and d 12.345 give
    ''' 12345/100 = 123.45, shown as 123. For any other unit D1 stays 0.
    ''' </summary>
    Private Function DimTextReplace(ByVal d As Double) As String
        d = Math.Abs(d)
        Dim D1 As Double
        If CTR.Unit = ControlDWG.DrawingUnit.Meter Then D1 = d * 1000 / CTR.ScaleK
        If CTR.Unit = ControlDWG.DrawingUnit.Centimeter Then D1 = d * 100 / CTR.ScaleK
        If CTR.Unit = ControlDWG.DrawingUnit.Millimeter Then D1 = d / CTR.ScaleK
        If CTR.Unit = ControlDWG.DrawingUnit.Meter Then D1 = FormatCurrency(D1, 0)
        If CTR.Unit = ControlDWG.DrawingUnit.Centimeter Then D1 = FormatCurrency(D1, 1)
        If CTR.Unit = ControlDWG.DrawingUnit.Millimeter Then D1 = FormatCurrency(D1, 3)
        Return D1

    End Function
    ''' <summary>
    ''' Picks the layer and linetype for the next entity and stores them in shared fields. An empty
    ''' name becomes "ThinLine". CenterLine and DashedLine get CENTER or DASHED with LScale, where 0
    ''' means ScaleK/100; every other layer gets Continuous at scale 1.
    ''' </summary>
    Private Sub GetLayer(ByVal LayerA As String, Optional ByVal LScale As Double = 0)
        Layer = LayerA
        If LScale = 0 Then LScale = CTR.ScaleK / 100
        If Layer = Nothing Or Layer = "" Then Layer = "ThinLine"
        If Layer = "CenterLine" Then
            LineType = "CENTER"
            LineTypeScale = LScale
        ElseIf Layer = "DashedLine" Then '屏蔽线，用
            LineType = "DASHED"
            LineTypeScale = LScale
        Else
            LineType = "Continuous"
            LineTypeScale = 1
        End If
    End Sub
    ''' <summary>
    ''' Appends one entity's strings to the entities section. Example: with UBound 99 and a
    ''' 28-string entity, the section grows to UBound 127 and the entity starts at index 100.
    ''' </summary>
    Private Sub CopyToEntities(ByVal A() As String)
        Dim I As Integer
        I = UBound(EntitiesARR)
        ReDim Preserve EntitiesARR(I + UBound(A) + 1)
        A.CopyTo(EntitiesARR, I + 1)
    End Sub
    ''' <summary>
    ''' Returns a file path that does not exist yet. A missing folder is replaced by a fixed
    ''' fallback folder, which is created if needed, and a trailing backslash is ensured. The loop
    ''' then tries drawing1.dxf, drawing2.dxf and so on; if the first two exist, drawing3.dxf is
    ''' returned.
    ''' </summary>
    Public Shared Function GetDXFfile(ByVal DxfDir As String) As String
        Dim DxfFile As String, i As Integer = 0
        Dim Dexist As Boolean
        Dexist = IO.Directory.Exists(DxfDir)
        If Dexist = False Then DxfDir = "c:\temp\"
        Dexist = IO.Directory.Exists(DxfDir)
        If Dexist = False Then MkDir(DxfDir) '生成目录
        If Right(DxfDir, 1) <> "\" Then DxfDir = DxfDir & "\"

        Do
            i = i + 1
            DxfFile = DxfDir & "drawing" & i & ".dxf"
            Dexist = IO.File.Exists(DxfFile)
        Loop While Dexist = True

        Return DxfFile

    End Function

End Class
