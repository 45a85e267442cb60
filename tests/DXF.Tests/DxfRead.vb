''' <summary>
''' Reads a written DXF file back as group-code and value pairs.
''' </summary>
Friend Class DxfRead
    Public ReadOnly Codes As New List(Of String), Values As New List(Of String)

    Public Sub New(ByVal File As String)
        Dim L() As String = IO.File.ReadAllLines(File, System.Text.Encoding.GetEncoding("gb2312"))
        For i = 0 To L.Length - 2 Step 2
            Codes.Add(L(i).Trim) : Values.Add(L(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' Draws with a new AddDxf on CTR, writes the file and reads it back.
    ''' </summary>
    Public Shared Function Draw(ByVal CTR As ControlDWG, ByVal Add As Action(Of AddDxf)) As DxfRead
        CTR.DxfFile = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".dxf")
        Dim ADXF As New AddDxf(CTR)
        Add(ADXF)
        ADXF.WriteFile()
        Try
            Return New DxfRead(CTR.DxfFile)
        Finally
            IO.File.Delete(CTR.DxfFile)
        End Try
    End Function

    ''' <summary>
    ''' The names of the sections, in order.
    ''' </summary>
    Public Function Sections() As List(Of String)
        Dim S As New List(Of String)
        For i = 0 To Codes.Count - 2
            If Codes(i) = "0" AndAlso Values(i) = "SECTION" Then S.Add(Values(i + 1))
        Next
        Return S
    End Function

    ''' <summary>
    ''' The objects of one type (all types for Nothing) between pair From and pair Upto.
    ''' </summary>
    Public Function Objects(ByVal Type As String, Optional ByVal From As Integer = 0, Optional ByVal Upto As Integer = -1) As List(Of DxfObject)
        If Upto < 0 Then Upto = Codes.Count
        Dim R As New List(Of DxfObject), O As DxfObject = Nothing
        For i = From To Upto - 1
            If Codes(i) = "0" Then
                O = Nothing
                If Type Is Nothing OrElse Values(i) = Type Then O = New DxfObject With {.Type = Values(i)} : R.Add(O)
            ElseIf O IsNot Nothing Then
                O.Codes.Add(Codes(i)) : O.Values.Add(Values(i))
            End If
        Next
        Return R
    End Function

    ''' <summary>
    ''' The objects of one type in the named section.
    ''' </summary>
    Public Function InSection(ByVal Section As String, ByVal Type As String) As List(Of DxfObject)
        Dim A As Integer = Find(0, "2", Section)
        Return Objects(Type, A, Find(A, "0", "ENDSEC"))
    End Function

    ''' <summary>
    ''' The objects of the named block, from BLOCK to ENDBLK.
    ''' </summary>
    Public Function Block(ByVal Name As String) As List(Of DxfObject)
        Dim A As Integer = Find(Find(0, "2", "BLOCKS"), "2", Name)
        Do While Codes(A) <> "0" : A = A - 1 : Loop
        Dim E As Integer = Find(A, "0", "ENDBLK") + 1
        Do While Codes(E) <> "0" : E = E + 1 : Loop
        Return Objects(Nothing, A, E)
    End Function

    Private Function Find(ByVal From As Integer, ByVal Code As String, ByVal Value As String) As Integer
        For i = From To Codes.Count - 1
            If Codes(i) = Code AndAlso Values(i) = Value Then Return i
        Next
        Throw New Exception("no " & Code & " " & Value)
    End Function
End Class

Friend Class DxfObject
    Public Type As String
    Public ReadOnly Codes As New List(Of String), Values As New List(Of String)

    ''' <summary>
    ''' The value of the n-th pair with this group code, Nothing when there is none.
    ''' </summary>
    Public Function V(ByVal Code As String, Optional ByVal n As Integer = 0) As String
        For i = 0 To Codes.Count - 1
            If Codes(i) = Code Then
                If n = 0 Then Return Values(i)
                n = n - 1
            End If
        Next
        Return Nothing
    End Function

    Public Function D(ByVal Code As String, Optional ByVal n As Integer = 0) As Double
        Return CDbl(V(Code, n))
    End Function

    ''' <summary>
    ''' The point of group codes Code, Code + 10 and Code + 20.
    ''' </summary>
    Public Function P(ByVal Code As Integer, Optional ByVal n As Integer = 0) As Double()
        Return New Double() {D(CStr(Code), n), D(CStr(Code + 10), n), D(CStr(Code + 20), n)}
    End Function
End Class
