' Builds nine fixed DXF block definitions, named FII12 through FII32, each returned as a flat
' string array of alternating group codes and values in the order BLOCK, LINE, TEXT, ENDBLK. All
' nine methods share the same layout and differ only in the block name, the text value, the owner
' handle and a run of four entity handles. The only inputs are read from the ControlDWG passed in:
' DimTextH scales the geometry and SysData.Data.TextIndex sets the colour. The methods are Shared
' and keep no state, so they can be called in any order and each call returns a fresh array.
Imports System.Math
Partial Public Class Files
#Region "Pile"

#Region "F12"
    ''' <summary>
    ''' Returns the FII12 block; the array is a plain literal, so nothing beyond ctr is consulted. A
    ''' null ctr fails with a NullReferenceException when ctr.DimTextH or ctr.SysData is read. Hex
    ''' turns the integer handles into the uppercase hexadecimal text DXF expects: Hex(921) is "399"
    ''' and Hex(812) is "32C". The four entity handles run 921 to 924 ("399" to "39C"), and all four
    ''' records carry owner 812 under group 330.
    ''' </summary>
    Public Shared Function GetFII12(ByVal ctr As Entity.ControlDWG) As String()
        ' Even indexes hold group codes and odd indexes hold their values, so the array length
        ' must stay even. Moving a value without its code would shift every later pair. Codes 10,
        ' 20 and 30 give the block base point at the origin, 70 "0" is an empty flag set, 3
        ' repeats the name and 1 is an empty path. For DimTextH = 2.5 the LINE runs along y = 0
        ' from 0.19*2.5*0.75 = 0.35625 to 0.57*2.5*0.75 = 1.06875. The TEXT sits at the origin
        ' with height 40 = 1.875 and width factor 0.8. No 72 or 73 codes follow the second
        ' AcDbText marker, so the text keeps the default left-baseline placement.
        Return {"0", _
                     "BLOCK", _
                     "5", Hex(921), _
                     "330", Hex(812), _
                     "100", "AcDbEntity", _
                     "8", "Text", _
                     "100", "AcDbBlockBegin", _
                     "2", "FII12", _
                     "70", "0", _
                     "10", "0", _
                     "20", "0", _
                     "30", "0", _
                     "3", "FII12", _
                     "1", "", _
                     "0", "LINE", _
                     "5", Hex(922), _
                     "330", Hex(812), _
                     "100", "AcDbEntity", _
                     "8", "Text", _
                     "62", ctr.SysData.Data.TextIndex, _
                     "100", "AcDbLine", _
                     "10", 0.19 * ctr.DimTextH * 0.75, _
                     "20", "0", _
                     "30", "0", _
                     "11", 0.57 * ctr.DimTextH * 0.75, _
                     "21", "0", _
                     "31", "0", _
                     "0", "TEXT", _
                     "5", Hex(923), _
                     "330", Hex(812), _
                     "100", "AcDbEntity", _
                     "8", "Text", _
                     "62", ctr.SysData.Data.TextIndex, _
                     "100", "AcDbText", _
                     "10", "0", _
                     "20", "0", _
                     "30", "0", _
                     "40", ctr.DimTextH * 0.75, _
                     "1", "F12", _
                     "41", "0.8", _
                     "7", "Greeks", _
                     "100", "AcDbText", _
                     "0", "ENDBLK", _
                     "5", Hex(924), _
                     "330", Hex(812), _
                     "100", "AcDbEntity", _
                     "8", "Text", _
                     "100", "AcDbBlockEnd"}
    End Function
#End Region

#Region "F14"
    ''' <summary>
    ''' Same layout as GetFII12, with block name FII14 and text "F14". The handles are 925 to 928
    ''' ("39D" to "3A0"), and the owner is 814, which Hex writes as "32E".
    ''' </summary>
    Public Shared Function GetFII14(ByVal ctr As Entity.ControlDWG) As String()
        ' The color (62) appears only on the LINE and TEXT records. BLOCK and ENDBLK carry only
        ' the layer, "Text", so they take no explicit colour from ctr.
        Return {"0", _
             "BLOCK", _
             "5", Hex(925), _
             "330", Hex(814), _
             "100", "AcDbEntity", _
             "8", "Text", _
             "100", "AcDbBlockBegin", _
             "2", "FII14", _
             "70", "0", _
             "10", "0", _
             "20", "0", _
             "30", "0", _
             "3", "FII14", _
             "1", "", _
             "0", "LINE", _
             "5", Hex(926), _
             "330", Hex(814), _
             "100", "AcDbEntity", _
             "8", "Text", _
             "62", ctr.SysData.Data.TextIndex, _
             "100", "AcDbLine", _
             "10", 0.19 * ctr.DimTextH * 0.75, _
             "20", "0", _
             "30", "0", _
             "11", 0.57 * ctr.DimTextH * 0.75, _
             "21", "0", _
             "31", "0", _
             "0", "TEXT", _
             "5", Hex(927), _
             "330", Hex(814), _
             "100", "AcDbEntity", _
             "8", "Text", _
             "62", ctr.SysData.Data.TextIndex, _
             "100", "AcDbText", _
             "10", "0", _
             "20", "0", _
             "30", "0", _
             "40", ctr.DimTextH * 0.75, _
             "1", "F14", _
             "41", "0.8", _
             "7", "Greeks", _
             "100", "AcDbText", _
             "0", "ENDBLK", _
             "5", Hex(928), _
             "330", Hex(814), _
             "100", "AcDbEntity", _
             "8", "Text", _
             "100", "AcDbBlockEnd"}
    End Function
#End Region

#Region "F16"
    ''' <summary>
    ''' Same layout as GetFII12, with block name FII16 and text "F16". The handles are 929 to 932
    ''' ("3A1" to "3A4"), and the owner is 816 ("330").
    ''' </summary>
    Public Shared Function GetFII16(ByVal ctr As Entity.ControlDWG) As String()
        ' The LINE ends at 0.57/0.19 = 3 times its start x, so its length is always 0.38 of the
        ' text height. With DimTextH = 4 the text height is 3 and the line spans x = 0.57 to 1.71.
        Return {"0", _
            "BLOCK", _
            "5", Hex(929), _
            "330", Hex(816), _
            "100", "AcDbEntity", _
            "8", "Text", _
            "100", "AcDbBlockBegin", _
            "2", "FII16", _
            "70", "0", _
            "10", "0", _
            "20", "0", _
            "30", "0", _
            "3", "FII16", _
            "1", "", _
            "0", "LINE", _
            "5", Hex(930), _
            "330", Hex(816), _
            "100", "AcDbEntity", _
            "8", "Text", _
            "62", ctr.SysData.Data.TextIndex, _
            "100", "AcDbLine", _
            "10", 0.19 * ctr.DimTextH * 0.75, _
            "20", "0", _
            "30", "0", _
            "11", 0.57 * ctr.DimTextH * 0.75, _
            "21", "0", _
            "31", "0", _
            "0", "TEXT", _
            "5", Hex(931), _
            "330", Hex(816), _
            "100", "AcDbEntity", _
            "8", "Text", _
            "62", ctr.SysData.Data.TextIndex, _
            "100", "AcDbText", _
            "10", "0", _
            "20", "0", _
            "30", "0", _
            "40", ctr.DimTextH * 0.75, _
            "1", "F16", _
            "41", "0.8", _
            "7", "Greeks", _
            "100", "AcDbText", _
            "0", "ENDBLK", _
            "5", Hex(932), _
            "330", Hex(816), _
            "100", "AcDbEntity", _
            "8", "Text", _
            "100", "AcDbBlockEnd"}
    End Function
#End Region

#Region "F18"
    ''' <summary>
    ''' Same layout as GetFII12, with block name FII18 and text "F18". The handles are 933 to 936
    ''' ("3A5" to "3A8"), and the owner is 818 ("332").
    ''' </summary>
    Public Shared Function GetFII18(ByVal ctr As Entity.ControlDWG) As String()
        ' Numeric values such as 0.19 * ctr.DimTextH * 0.75 are Doubles that are converted to
        ' String when the String() array is built. If DimTextH is 0, the line collapses to a point
        ' at the origin and the text height becomes 0.
        Return {"0", _
             "BLOCK", _
             "5", Hex(933), _
             "330", Hex(818), _
             "100", "AcDbEntity", _
             "8", "Text", _
             "100", "AcDbBlockBegin", _
             "2", "FII18", _
             "70", "0", _
             "10", "0", _
             "20", "0", _
             "30", "0", _
             "3", "FII18", _
             "1", "", _
             "0", "LINE", _
             "5", Hex(934), _
             "330", Hex(818), _
             "100", "AcDbEntity", _
             "8", "Text", _
             "62", ctr.SysData.Data.TextIndex, _
             "100", "AcDbLine", _
             "10", 0.19 * ctr.DimTextH * 0.75, _
             "20", "0", _
             "30", "0", _
             "11", 0.57 * ctr.DimTextH * 0.75, _
             "21", "0", _
             "31", "0", _
             "0", "TEXT", _
             "5", Hex(935), _
             "330", Hex(818), _
             "100", "AcDbEntity", _
             "8", "Text", _
             "62", ctr.SysData.Data.TextIndex, _
             "100", "AcDbText", _
             "10", "0", _
             "20", "0", _
             "30", "0", _
             "40", ctr.DimTextH * 0.75, _
             "1", "F18", _
             "41", "0.8", _
             "7", "Greeks", _
             "100", "AcDbText", _
             "0", "ENDBLK", _
             "5", Hex(936), _
             "330", Hex(818), _
             "100", "AcDbEntity", _
             "8", "Text", _
             "100", "AcDbBlockEnd"}
    End Function
#End Region

#Region "F20"
    ''' <summary>
    ''' Same layout as GetFII12, with block name FII20 and text "F20". The handles are 937 to 940
    ''' ("3A9" to "3AC"), and the owner is 820 ("334").
    ''' </summary>
    Public Shared Function GetFII20(ByVal ctr As Entity.ControlDWG) As String()
        ' Group 2 and group 3 must both carry the same block name FII20. The drawn text "F20" is a
        ' separate value under group 1 of the TEXT record, so changing one does not change the
        ' other.
        Return {"0", _
           "BLOCK", _
           "5", Hex(937), _
           "330", Hex(820), _
           "100", "AcDbEntity", _
           "8", "Text", _
           "100", "AcDbBlockBegin", _
           "2", "FII20", _
           "70", "0", _
           "10", "0", _
           "20", "0", _
           "30", "0", _
           "3", "FII20", _
           "1", "", _
           "0", "LINE", _
           "5", Hex(938), _
           "330", Hex(820), _
           "100", "AcDbEntity", _
           "8", "Text", _
           "62", ctr.SysData.Data.TextIndex, _
           "100", "AcDbLine", _
           "10", 0.19 * ctr.DimTextH * 0.75, _
           "20", "0", _
           "30", "0", _
           "11", 0.57 * ctr.DimTextH * 0.75, _
           "21", "0", _
           "31", "0", _
           "0", "TEXT", _
           "5", Hex(939), _
           "330", Hex(820), _
           "100", "AcDbEntity", _
           "8", "Text", _
           "62", ctr.SysData.Data.TextIndex, _
           "100", "AcDbText", _
           "10", "0", _
           "20", "0", _
           "30", "0", _
           "40", ctr.DimTextH * 0.75, _
           "1", "F20", _
           "41", "0.8", _
           "7", "Greeks", _
           "100", "AcDbText", _
           "0", "ENDBLK", _
           "5", Hex(940), _
           "330", Hex(820), _
           "100", "AcDbEntity", _
           "8", "Text", _
           "100", "AcDbBlockEnd"}
    End Function
#End Region

#Region "F22"
    ''' <summary>
    ''' Same layout as GetFII12, with block name FII22 and text "F22". The handles are 941 to 944
    ''' ("3AD" to "3B0"), and the owner is 822 ("336").
    ''' </summary>
    Public Shared Function GetFII22(ByVal ctr As Entity.ControlDWG) As String()
        ' Group 7 names the text style "Greeks" by string only, so the drawing that receives this
        ' block must define a style with that name for the text to resolve.
        Return {"0", _
         "BLOCK", _
         "5", Hex(941), _
         "330", Hex(822), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "100", "AcDbBlockBegin", _
         "2", "FII22", _
         "70", "0", _
         "10", "0", _
         "20", "0", _
         "30", "0", _
         "3", "FII22", _
         "1", "", _
         "0", "LINE", _
         "5", Hex(942), _
         "330", Hex(822), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "62", ctr.SysData.Data.TextIndex, _
         "100", "AcDbLine", _
         "10", 0.19 * ctr.DimTextH * 0.75, _
         "20", "0", _
         "30", "0", _
         "11", 0.57 * ctr.DimTextH * 0.75, _
         "21", "0", _
         "31", "0", _
         "0", "TEXT", _
         "5", Hex(943), _
         "330", Hex(822), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "62", ctr.SysData.Data.TextIndex, _
         "100", "AcDbText", _
         "10", "0", _
         "20", "0", _
         "30", "0", _
         "40", ctr.DimTextH * 0.75, _
         "1", "F22", _
         "41", "0.8", _
         "7", "Greeks", _
         "100", "AcDbText", _
         "0", "ENDBLK", _
         "5", Hex(944), _
         "330", Hex(822), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "100", "AcDbBlockEnd"}
    End Function
#End Region

#Region "F25"
    ''' <summary>
    ''' Same layout as GetFII12, with block name FII25 and text "F25". The handles are 945 to 948
    ''' ("3B1" to "3B4"), and the owner is 825, which Hex writes as "339".
    ''' </summary>
    Public Shared Function GetFII25(ByVal ctr As Entity.ControlDWG) As String()
        ' Each entity opens with its type under group 0, then its handle (5) and owner (330), then
        ' an AcDbEntity marker and its layer. The type-specific marker and data come after that,
        ' and this order is repeated for every record.
        Return {"0", _
          "BLOCK", _
          "5", Hex(945), _
          "330", Hex(825), _
          "100", "AcDbEntity", _
          "8", "Text", _
          "100", "AcDbBlockBegin", _
          "2", "FII25", _
          "70", "0", _
          "10", "0", _
          "20", "0", _
          "30", "0", _
          "3", "FII25", _
          "1", "", _
          "0", "LINE", _
          "5", Hex(946), _
          "330", Hex(825), _
          "100", "AcDbEntity", _
          "8", "Text", _
          "62", ctr.SysData.Data.TextIndex, _
          "100", "AcDbLine", _
          "10", 0.19 * ctr.DimTextH * 0.75, _
          "20", "0", _
          "30", "0", _
          "11", 0.57 * ctr.DimTextH * 0.75, _
          "21", "0", _
          "31", "0", _
          "0", "TEXT", _
          "5", Hex(947), _
          "330", Hex(825), _
          "100", "AcDbEntity", _
          "8", "Text", _
          "62", ctr.SysData.Data.TextIndex, _
          "100", "AcDbText", _
          "10", "0", _
          "20", "0", _
          "30", "0", _
          "40", ctr.DimTextH * 0.75, _
          "1", "F25", _
          "41", "0.8", _
          "7", "Greeks", _
          "100", "AcDbText", _
          "0", "ENDBLK", _
          "5", Hex(948), _
          "330", Hex(825), _
          "100", "AcDbEntity", _
          "8", "Text", _
          "100", "AcDbBlockEnd"}
    End Function
#End Region

#Region "F28"
    ''' <summary>
    ''' Same layout as GetFII12, with block name FII28 and text "F28". The handles are 949 to 952
    ''' ("3B5" to "3B8"), and the owner is 828 ("33C").
    ''' </summary>
    Public Shared Function GetFII28(ByVal ctr As Entity.ControlDWG) As String()
        ' The text height 0.75 * DimTextH is the same factor used to scale the line. Changing the
        ' 0.75 on one record but not the others would move the line relative to the text.
        Return {"0", _
         "BLOCK", _
         "5", Hex(949), _
         "330", Hex(828), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "100", "AcDbBlockBegin", _
         "2", "FII28", _
         "70", "0", _
         "10", "0", _
         "20", "0", _
         "30", "0", _
         "3", "FII28", _
         "1", "", _
         "0", "LINE", _
         "5", Hex(950), _
         "330", Hex(828), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "62", ctr.SysData.Data.TextIndex, _
         "100", "AcDbLine", _
         "10", 0.19 * ctr.DimTextH * 0.75, _
         "20", "0", _
         "30", "0", _
         "11", 0.57 * ctr.DimTextH * 0.75, _
         "21", "0", _
         "31", "0", _
         "0", "TEXT", _
         "5", Hex(951), _
         "330", Hex(828), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "62", ctr.SysData.Data.TextIndex, _
         "100", "AcDbText", _
         "10", "0", _
         "20", "0", _
         "30", "0", _
         "40", ctr.DimTextH * 0.75, _
         "1", "F28", _
         "41", "0.8", _
         "7", "Greeks", _
         "100", "AcDbText", _
         "0", "ENDBLK", _
         "5", Hex(952), _
         "330", Hex(828), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "100", "AcDbBlockEnd"}
    End Function
#End Region

#Region "F32"
    ''' <summary>
    ''' Same layout as GetFII12, with block name FII32 and text "F32". The handles are 953 to 956
    ''' ("3B9" to "3BC"), and the owner is 832 ("340"). Across the file the handle runs 921 to 956
    ''' follow each other without overlap, four per block.
    ''' </summary>
    Public Shared Function GetFII32(ByVal ctr As Entity.ControlDWG) As String()
        ' The array ends with the AcDbBlockEnd marker of ENDBLK, and no trailing group 0 is added,
        ' so whatever follows must start its own record.
        Return {"0", _
         "BLOCK", _
         "5", Hex(953), _
         "330", Hex(832), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "100", "AcDbBlockBegin", _
         "2", "FII32", _
         "70", "0", _
         "10", "0", _
         "20", "0", _
         "30", "0", _
         "3", "FII32", _
         "1", "", _
         "0", "LINE", _
         "5", Hex(954), _
         "330", Hex(832), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "62", ctr.SysData.Data.TextIndex, _
         "100", "AcDbLine", _
         "10", 0.19 * ctr.DimTextH * 0.75, _
         "20", "0", _
         "30", "0", _
         "11", 0.57 * ctr.DimTextH * 0.75, _
         "21", "0", _
         "31", "0", _
         "0", "TEXT", _
         "5", Hex(955), _
         "330", Hex(832), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "62", ctr.SysData.Data.TextIndex, _
         "100", "AcDbText", _
         "10", "0", _
         "20", "0", _
         "30", "0", _
         "40", ctr.DimTextH * 0.75, _
         "1", "F32", _
         "41", "0.8", _
         "7", "Greeks", _
         "100", "AcDbText", _
         "0", "ENDBLK", _
         "5", Hex(956), _
         "330", Hex(832), _
         "100", "AcDbEntity", _
         "8", "Text", _
         "100", "AcDbBlockEnd"}
    End Function
#End Region
#End Region
End Class
