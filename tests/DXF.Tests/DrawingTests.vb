''' <summary>
''' Writing a whole drawing, naming the next free file, and the TABLES section in one call.
''' </summary>
Public Class DrawingTests
    ''' <summary>
    ''' The sixteen block names that the first test expects in BLOCKS, in the order they are
    ''' written; only the names starting with "FI" are compared against this list.
    ''' </summary>
    Private Shared ReadOnly FIBlocks() As String = {"FI6", "FI8", "FI10", "FI12", "FII12", "FII14", "FII16", "FII18",
                                                   "FII20", "FII22", "FII25", "FII28", "FII32", "FII36", "FII40", "FII50"}

    <Theory>
    <InlineData("")>
    <InlineData("CLOSEDBLANK")>
    Public Sub WriteFileWritesEverySectionAndTheBlocks(ByVal ArrowBlock As String)
        Dim CTR As New ControlDWG With {.ArrowBlock = ArrowBlock}
        CTR.BlockFontStyle = {New TextFontStyle With {.StyleName = "Bar", .TextH = 3, .FontFile = "simplex.shx"},
                              New TextFontStyle With {.StyleName = "汉字", .BigFontFile = "hztxt.shx"}}
        ' The action draws nothing, so the file holds only what AddDxf writes for a drawing with
        ' no items.
        Dim R As DxfRead = DxfRead.Draw(CTR, Sub(A) Exit Sub)

        Assert.Equal({"HEADER", "CLASSES", "TABLES", "BLOCKS", "ENTITIES", "OBJECTS"}, R.Sections())
        Assert.Equal("EOF", R.Values.Last)
        Dim Names = R.InSection("BLOCKS", "BLOCK").Select(Function(B) B.V("2")).ToList
        Assert.Equal(FIBlocks, Names.Where(Function(N) N.StartsWith("FI")))
        Assert.Equal(ArrowBlock <> "", Names.Contains("_CLOSEDBLANK"))
        Dim Styles = R.InSection("TABLES", "STYLE")
        Assert.Equal("simplex.shx", Styles.Single(Function(S) S.V("2") = "Bar").V("3"))
        Assert.Equal("hztxt.shx", Styles.Single(Function(S) S.V("2") = "汉字").V("4"))
        ' The Standard style, which the test never adds, takes its big font (group 4) from the
        ' control's system data.
        Assert.Equal(CTR.SysData.Data.BigFontIndex, Styles.Single(Function(S) S.V("2") = "Standard").V("4"))
    End Sub

    <Fact>
    Public Sub GetDXFfileSkipsTheDrawingsThatExist()
        ' A new random directory holds no drawings yet, so numbering starts from the beginning.
        ' The Finally block removes it with everything written into it.
        Dim Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(Dir)
        Try
            Assert.EndsWith("drawing1.dxf", AddDxf.GetDXFfile(Dir))
            ' Each name is used to create an empty file, so drawing1 and then drawing2 come to
            ' exist, and each later call must step past them.
            IO.File.WriteAllText(AddDxf.GetDXFfile(Dir), "")
            IO.File.WriteAllText(AddDxf.GetDXFfile(Dir), "")
            Dim Name As String = AddDxf.GetDXFfile(Dir)
            ' With drawing1 and drawing2 present, the next free number is 3. Asking for the name
            ' must not create the file.
            Assert.EndsWith("drawing3.dxf", Name)
            Assert.False(IO.File.Exists(Name))
        Finally
            IO.Directory.Delete(Dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub TablesJoinedToTheOtherSectionsGiveAWholeFile()
        Dim CTR As New ControlDWG With {.ArrowBlock = "ARR-1"}
        ' Five parts are joined in section order but six sections are expected, so one part
        ' supplies two sections, and the last part must end the file with EOF.
        Dim A() As String = Files.Header(CTR)
        For Each Part In {Files.TABLES(CTR), Files.StartBLOCKS(CTR), Files.StartENTITIES(), Files.Objects(CTR)}
            A = Maths.Array.AddArray(A, Part)
        Next
        Dim File As String = IO.Path.GetTempFileName()
        ' The gb2312 encoding matches the one DxfRead uses to read the file back.
        IO.File.WriteAllLines(File, A, System.Text.Encoding.GetEncoding("gb2312"))
        Dim R As New DxfRead(File)
        IO.File.Delete(File)

        Assert.Equal({"HEADER", "CLASSES", "TABLES", "BLOCKS", "ENTITIES", "OBJECTS"}, R.Sections())
        Assert.Equal({"VPORT", "LTYPE", "LAYER", "STYLE", "VIEW", "UCS", "APPID", "DIMSTYLE", "BLOCK_RECORD"},
                     R.InSection("TABLES", "TABLE").Select(Function(T) T.V("2")))
        Assert.Equal(9, R.InSection("TABLES", "ENDTAB").Count)
        ' An arrow block named in the control also gets a record in the BLOCK_RECORD table.
        Assert.Contains(R.InSection("TABLES", "BLOCK_RECORD"), Function(B) B.V("2") = "ARR-1")
        Assert.Equal("EOF", R.Values.Last)
    End Sub

    ''' <summary>
    ''' Every builder numbers its own handles; a drawing with every kind of item must still give
    ''' each object its own.
    ''' </summary>
    <Theory>
    <InlineData("")>
    <InlineData("ARR-1")>
    Public Sub EveryHandleInADrawingIsUnique(ByVal ArrowBlock As String)
        Dim CTR As New ControlDWG With {.ArrowBlock = ArrowBlock}
        ' AddEveryKind adds lines, shapes, text, a block insert and four kinds of dimension, so
        ' every builder assigns handles in the same file.
        Dim R As DxfRead = DxfRead.Draw(CTR, Sub(A) Shapes.AddEveryKind(A, CTR))
        Dim Used As New List(Of String)
        ' Group 5 is the handle of most objects. Group 105 counts only when the value just before
        ' it is DIMSTYLE, which is the handle of a dimension style record.
        For i = 0 To R.Codes.Count - 1
            If R.Codes(i) = "5" OrElse (R.Codes(i) = "105" AndAlso R.Values(i - 1) = "DIMSTYLE") Then Used.Add(R.Values(i))
        Next
        ' Grouping the handles leaves the keys of any handle that appears more than once, and the
        ' test expects there to be none.
        Assert.Empty(Used.GroupBy(Function(H) H).Where(Function(G) G.Count > 1).Select(Function(G) G.Key))
    End Sub

    ''' <summary>
    ''' Where the regional settings take a comma as the decimal separator, the file still gets
    ''' points, and the thread keeps its own culture.
    ''' </summary>
    <Fact>
    Public Sub NumbersTakeAPointUnderACommaCulture()
        ' The thread's culture is saved here and restored in Finally, even when an assertion
        ' fails, so later tests on the same thread keep their culture.
        Dim Own As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Italian formatting writes 2.5 as "2,5", so any number formatted with the current culture
        ' would show a comma.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Try
            Dim CTR As New ControlDWG With {.BlockFontStyle = {New TextFontStyle With {.StyleName = "Bar", .TextH = 2.5}}}
            Dim R As DxfRead = DxfRead.Draw(CTR, Sub(A) Shapes.AddEveryKind(A, CTR))
            Assert.DoesNotContain(R.Values, Function(V) V.Contains(","))
            ' The TABLES lines are also checked directly, skipping Nothing entries, because they
            ' may format values that the drawn file does not show.
            Assert.DoesNotContain(Files.TABLES(CTR), Function(V) V IsNot Nothing AndAlso V.Contains(","))
            Assert.Equal("it-IT", Threading.Thread.CurrentThread.CurrentCulture.Name)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Own
        End Try
    End Sub
End Class
