' Builds the opening of the DXF BLOCKS section as one flat string array of alternating group codes
' and values. StartBLOCKS starts from a fixed literal, adds an arrow block when the ControlDWG
' object names one, then appends sixteen fragments from the GetFI and GetFII helpers, all read
' from the same ControlDWG object. Each fragment's place in the array is its place in the output,
' so changing the call order changes the DXF.
Partial Public Class Files

    ''' <summary>
    ''' The literal holds 126 entries, indices 0 to 125. Each even index is a group code and the
    ''' next odd index is its value. It starts with ENDTAB and ENDSEC, so the caller must still have
    ''' a table open. No ENDSEC closing BLOCKS is written in this function.
    ''' </summary>
    Public Shared Function StartBLOCKS(ByVal CTR As Entity.ControlDWG) As String()
        ' All the building happens inside this Using block, so the InvariantNumbers object is
        ' disposed when the function returns.
        Using New InvariantNumbers
        'This function writes the start values of the BLOCKS section
        '---------------------------------------------------------------------------
        StartBLOCKS = _
           New String() {"0", "ENDTAB", "0", "ENDSEC", "0", "SECTION", "2", "BLOCKS", _
                         "0", "BLOCK", "5", "20", "330", "1F", "100", "AcDbEntity", "8", "0", _
                         "100", "AcDbBlockBegin", "2", "*Model_Space", "70", "0", "10", "0", _
                         "20", "0", "30", "0", "3", "*Model_Space", "1", "", _
                         "0", "ENDBLK", "5", "21", "330", "1F", "100", "AcDbEntity", "8", "0", _
                         "100", "AcDbBlockEnd", "0", "BLOCK", "5", "52", "330", "50", "100", "AcDbEntity", _
                         "67", "1", "8", "0", "100", "AcDbBlockBegin", "2", "*Paper_Space", "70", "0", "10", "0", _
                         "20", "0", "30", "0", "3", "*Paper_Space", "1", "", _
                         "0", "ENDBLK", "5", "53", "330", "50", "100", "AcDbEntity", "67", "1", "8", "0", _
                         "100", "AcDbBlockEnd", "0", "BLOCK", "5", "57", "330", "55", "100", "AcDbEntity", "8", "0", _
                         "100", "AcDbBlockBegin", "2", "*Paper_Space0", "70", "0", "10", "0", "20", "0", "30", "0", _
                         "3", "*Paper_Space0", "1", "", "0", "ENDBLK", "5", "58", "330", "55", "100", "AcDbEntity", _
                         "8", "0", "100", "AcDbBlockEnd"}

        ' Here are create and add the arrowBlock to the DXF output
        ' only if:
        ' - ArrowBlock has been defined from the options list
        ' - ArrowBlock has been given a value different from ""
        '--------------------------------------------------------
        If CTR.ArrowBlock <> "" Then
            Dim Ablock() As String = AddArrowBlock(CTR)
            Dim nc As Integer = UBound(Ablock) + 1
            ' The hardcoded 125 and 126 match the literal's length. With nc = 20, the upper bound
            ' becomes 145 and the copy fills indices 126 to 145. Editing the literal means
            ' updating both numbers.
            ReDim Preserve StartBLOCKS(125 + nc)
            Ablock.CopyTo(StartBLOCKS, 126)
        End If

        Dim n As Integer
        Dim y As Integer
        Dim FI() As String

        ' Each group below repeats the same append step with a different helper, and the fragments
        ' land in the order they are called.
        FI = GetFI6(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ' Resizing to n + y + 1 keeps the old n + 1 entries and makes room for the y + 1 new ones.
        ' For example, n = 125 with a 10-entry fragment (y = 9) gives upper bound 135, and CopyTo
        ' at 126 fills indices 126 to 135.
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFI8(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFI10(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFI12(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII12(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII14(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII16(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII18(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII20(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII22(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII25(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII28(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII32(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII36(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        FI = GetFII40(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        ' The GetFII50 fragment is appended last, so its entries end the returned array.
        FI = GetFII50(CTR)
        n = UBound(StartBLOCKS)
        y = UBound(FI)
        ReDim Preserve StartBLOCKS(n + y + 1)
        FI.CopyTo(StartBLOCKS, n + 1)

        End Using
    End Function

End Class
