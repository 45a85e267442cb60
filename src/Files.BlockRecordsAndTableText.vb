' Builds DXF text as flat String arrays, where each even index holds a group code and the next odd
' index holds its value. Every GetDI/GetDII function returns one BLOCK_RECORD entry. These entries
' differ only in their handle (group 5) and block name (group 2). TableText builds a whole STYLE
' symbol table from a header, seven fixed text styles, one style per CTR.BlockFontStyle element
' and a closing shape-file style. GetStyleTable supplies each record except the header and the
' last, and the last one ends with ENDTAB.
Partial Public Class Files

    ''' <summary>
    ''' Returns fourteen strings, or seven code/value pairs: entity type, handle, owner handle 330 =
    ''' "1", two subclass markers, name "FI6" and pointer 340 = "0".
    ''' </summary>
    Public Shared Function GetDI6() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        ' Hex gives the handle as uppercase hexadecimal with no prefix, so 806 becomes "326". DXF
        ' reads handles as hexadecimal, so writing the decimal text would name another handle.
        Tmp(3) = Hex(806)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FI6"
        ' Group 340 carries a pointer handle, here fixed at "0".
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDI6 = Tmp
    End Function

    ''' <summary>
    ''' Same layout as GetDI6. Only the handle changes, 808 → "328", along with the name "FI8".
    ''' </summary>
    Public Shared Function GetDI8() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(808)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FI8"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDI8 = Tmp
    End Function

    ''' <summary>
    ''' Hex(810) gives "32A", and the name is "FI10".
    ''' </summary>
    Public Shared Function GetDI10() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(810)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FI10"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDI10 = Tmp
    End Function

    ''' <summary>
    ''' Hex(712) gives "2C8", and the name is "FI12".
    ''' </summary>
    Public Shared Function GetDI12() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(712)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FI12"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDI12 = Tmp
    End Function

    ''' <summary>
    ''' Hex(812) gives "32C", and the name is "FII12".
    ''' </summary>
    Public Shared Function GetDII12() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(812)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII12"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII12 = Tmp
    End Function

    ''' <summary>
    ''' Hex(814) gives "32E", and the name is "FII14".
    ''' </summary>
    Public Shared Function GetDII14() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(814)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII14"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII14 = Tmp
    End Function

    ''' <summary>
    ''' Hex(816) gives "330", and the name is "FII16".
    ''' </summary>
    Public Shared Function GetDII16() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(816)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII16"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII16 = Tmp
    End Function

    ''' <summary>
    ''' Hex(818) gives "332", and the name is "FII18".
    ''' </summary>
    Public Shared Function GetDII18() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(818)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII18"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII18 = Tmp
    End Function

    ''' <summary>
    ''' Hex(820) gives "334", and the name is "FII20".
    ''' </summary>
    Public Shared Function GetDII20() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(820)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII20"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII20 = Tmp
    End Function

    ''' <summary>
    ''' Hex(822) gives "336", and the name is "FII22".
    ''' </summary>
    Public Shared Function GetDII22() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(822)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII22"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII22 = Tmp
    End Function

    ''' <summary>
    ''' Hex(825) gives "339", and the name is "FII25".
    ''' </summary>
    Public Shared Function GetDII25() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(825)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII25"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII25 = Tmp
    End Function

    ''' <summary>
    ''' Hex(828) gives "33C", and the name is "FII28".
    ''' </summary>
    Public Shared Function GetDII28() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(828)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII28"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII28 = Tmp
    End Function

    ''' <summary>
    ''' Hex(832) gives "340", and the name is "FII32".
    ''' </summary>
    Public Shared Function GetDII32() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(832)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII32"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII32 = Tmp
    End Function

    ''' <summary>
    ''' Hex(836) gives "344", and the name is "FII36".
    ''' </summary>
    Public Shared Function GetDII36() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(836)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII36"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII36 = Tmp
    End Function

    ''' <summary>
    ''' Hex(840) gives "348", and the name is "FII40".
    ''' </summary>
    Public Shared Function GetDII40() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(840)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII40"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII40 = Tmp
    End Function

    ''' <summary>
    ''' Hex(850) gives "352", and the name is "FII50".
    ''' </summary>
    Public Shared Function GetDII50() As String()
        Dim Tmp(13) As String
        Tmp(0) = "0"
        Tmp(1) = "BLOCK_RECORD"
        Tmp(2) = "5"
        Tmp(3) = Hex(850)
        Tmp(4) = "330"
        Tmp(5) = "1"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbBlockTableRecord"
        Tmp(10) = "2"
        Tmp(11) = "FII50"
        Tmp(12) = "340"
        Tmp(13) = "0"
        GetDII50 = Tmp
    End Function


    ''' <summary>
    ''' CTR supplies the text heights, the width factor, the font file names and the optional
    ''' BlockFontStyle array. The body runs inside Using, so the InvariantNumbers object is disposed
    ''' at End Using, whether the function returns or throws.
    ''' </summary>
    Public Shared Function TableText(ByVal CTR As Entity.ControlDWG) As String()
        Using New InvariantNumbers
        ' Table header. Group 2 names the table STYLE, its handle is "3" and its owner 330 is "0".
        ' Group 70 = "8" is the entry count the header declares. Every record from GetStyleTable
        ' names "3" as its owner.
        Dim Tmp1(11) As String
        Tmp1(0) = "0"
        Tmp1(1) = "TABLE"
        Tmp1(2) = "2"
        Tmp1(3) = "STYLE"
        Tmp1(4) = "5"
        Tmp1(5) = "3"
        Tmp1(6) = "330"
        Tmp1(7) = "0"
        Tmp1(8) = "100"
        Tmp1(9) = "AcDbSymbolTable"
        Tmp1(10) = "70"
        Tmp1(11) = "8"
        Dim B() As String
        ' All seven fixed styles share this one width factor. Block styles pass their own Width
        ' instead.
        Dim TW As Double = CTR.TextWidth
        ' The fixed styles' handles are hexadecimal literals ("11", "8F", "94", "90", "91", "92",
        ' "93"). DXF requires each of them to differ from every other handle in the file,
        ' including the block records and the "96" below.
        B = GetStyleTable("Standard", CTR.DimTextH, TW, CTR.SysData.Data.FontFileIndex, CTR.SysData.Data.BigFontIndex, "11")
        Tmp1 = Maths.Array.AddArray(Tmp1, B)
        ' Romans and Greeks name their shape files directly and pass an empty big font name.
        B = GetStyleTable("Romans", CTR.DimTextH, TW, "Romans.shx", "", "8F")
        Tmp1 = Maths.Array.AddArray(Tmp1, B)
        B = GetStyleTable("Dim", CTR.DimTextH, TW, CTR.SysData.Data.FontFileIndex, CTR.SysData.Data.BigFontIndex, "94")
        Tmp1 = Maths.Array.AddArray(Tmp1, B)
        ' HZ is the only fixed style whose height is DimTextH plus one, so 2.5 gives 3.5. Title
        ' and BigTitle use HzTextH instead.
        B = GetStyleTable("HZ", CTR.DimTextH + 1, TW, CTR.SysData.Data.FontFileIndex, CTR.SysData.Data.BigFontIndex, "90")
        Tmp1 = Maths.Array.AddArray(Tmp1, B)
        B = GetStyleTable("Greeks", CTR.DimTextH, TW, "Greeks.shx", "", "91")
        Tmp1 = Maths.Array.AddArray(Tmp1, B)
        B = GetStyleTable("Title", CTR.HzTextH, TW, CTR.SysData.Data.FontFileIndex, CTR.SysData.Data.BigFontIndex, "92")
        Tmp1 = Maths.Array.AddArray(Tmp1, B)
        B = GetStyleTable("BigTitle", CTR.HzTextH, TW, CTR.SysData.Data.FontFileIndex, CTR.SysData.Data.BigFontIndex, "93")
        Tmp1 = Maths.Array.AddArray(Tmp1, B)
        Dim I, J As Integer
        ' If BlockFontStyle is Nothing, no block styles are written. For an empty array, UBound
        ' returns -1, so the loop body never runs.
        If CTR.BlockFontStyle IsNot Nothing Then
            For I = 0 To UBound(CTR.BlockFontStyle)
                ' J is an Integer converted implicitly to the String parameter. The handle is
                ' therefore decimal text that DXF reads as hexadecimal: I = 0 gives "100" and I =
                ' 5 gives "105".
                J = 100 + I
                With CTR
                    B = GetStyleTable(.BlockFontStyle(I).StyleName, .BlockFontStyle(I).TextH, .BlockFontStyle(I).Width, .BlockFontStyle(I).FontFile, .BlockFontStyle(I).BigFontFile, J)
                End With
                Tmp1 = Maths.Array.AddArray(Tmp1, B)
            Next
        End If

        ' Closing record: a style with an empty name and flag 70 = "1", which DXF uses to mark a
        ' style that describes a shape. It uses Ltypeshp.shx as its font, with height 0 and last
        ' height 2.5.
        ReDim B(29)
        B(0) = "0"
        B(1) = "STYLE"
        B(2) = "5"
        B(3) = "96"
        B(4) = "330"
        B(5) = "3"
        B(6) = "100"
        B(7) = "AcDbSymbolTableRecord"
        B(8) = "100"
        B(9) = "AcDbTextStyleTableRecord"
        B(10) = "2"
        B(11) = ""
        B(12) = "70"
        B(13) = "1"
        B(14) = "40"
        B(15) = "0"
        B(16) = "41"
        B(17) = "1"
        B(18) = "50"
        B(19) = "0"
        B(20) = "71"
        B(21) = "0"
        B(22) = "42"
        B(23) = "2.5"
        B(24) = "3"
        B(25) = "Ltypeshp.shx"
        B(26) = "4"
        B(27) = ""
        ' The final "0"/"ENDTAB" pair closes the STYLE table, so this array must be the last one
        ' added before returning.
        B(28) = "0"
        B(29) = "ENDTAB"
        Tmp1 = Maths.Array.AddArray(Tmp1, B)
        TableText = Tmp1
        End Using
    End Function

    ''' <summary>
    ''' Produces 28 strings, or 14 pairs, for one text style record. The owner 330 is fixed at "3",
    ''' the header handle TableText writes. Index5 goes into group 5 as given, so the caller must
    ''' pass a handle already in hexadecimal text.
    ''' </summary>
    Public Shared Function GetStyleTable(ByVal StyleName As String, ByVal TextH As Double, ByVal TextWidth As Double, ByVal FontFile As String, ByVal BigFontFile As String, ByVal Index5 As String) As String()
        Dim Tmp(27) As String
        Tmp(0) = "0"
        Tmp(1) = "STYLE"
        Tmp(2) = "5"
        Tmp(3) = Index5
        Tmp(4) = "330"
        Tmp(5) = "3"
        Tmp(6) = "100"
        Tmp(7) = "AcDbSymbolTableRecord"
        Tmp(8) = "100"
        Tmp(9) = "AcDbTextStyleTableRecord"
        Tmp(10) = "2"
        Tmp(11) = StyleName
        Tmp(12) = "70"
        Tmp(13) = "0"
        Tmp(14) = "40"
        ' TextH and TextWidth are Doubles placed into a String array, so they convert implicitly.
        ' For example, 2.5 becomes "2.5".
        Tmp(15) = TextH
        Tmp(16) = "41"
        Tmp(17) = TextWidth
        ' Oblique angle 50 and text generation flags 71 are always written as 0.
        Tmp(18) = "50"
        Tmp(19) = "0"
        Tmp(20) = "71"
        Tmp(21) = "0"
        Tmp(22) = "42"
        ' TextH is written a second time as group 42, the last height used, so it matches the
        ' fixed height in group 40.
        Tmp(23) = TextH
        ' Group 3 holds the primary font file and group 4 the big font file. Both are written
        ' exactly as the caller passes them.
        Tmp(24) = "3"
        Tmp(25) = FontFile
        Tmp(26) = "4"
        Tmp(27) = BigFontFile
        GetStyleTable = Tmp
    End Function


End Class
