''' <summary>
''' Horizontal/vertical, aligned, chained and curved dimensions, each written and read back; then
''' the geometry they rest on.
''' </summary>
Public Class DimensionTests
    ''' <summary>
    ''' Rounds each coordinate to six decimals, and adding 0.0 turns a negative zero left by
    ''' rounding into positive zero, so computed points can be compared exactly with written
    ''' literals.
    ''' </summary>
    Private Shared Function Round(ByVal P() As Double) As Double()
        Return P.Select(Function(V) Math.Round(V, 6) + 0.0).ToArray
    End Function

    ''' <summary>
    ''' Joins several points into one flat array so that a single assertion can check them all, e.g.
    ''' (0,0,0) and (100,0,0) become {0,0,0,100,0,0}.
    ''' </summary>
    Private Shared Function Flat(ParamArray P()() As Double) As Double()
        Return P.SelectMany(Function(X) X).ToArray
    End Function

    ''' <summary>
    ''' Dot product of the vectors A→B and A→C in X and Y only; it is positive when B and C lie on
    ''' the same side of A, and negative when they lie on opposite sides.
    ''' </summary>
    Private Shared Function Dot(ByVal A() As Double, ByVal B() As Double, ByVal C() As Double) As Double
        Return (B(0) - A(0)) * (C(0) - A(0)) + (B(1) - A(1)) * (C(1) - A(1))
    End Function

    ''' <summary>
    ''' The *D block of each DIMENSION: its record in TABLES, the extension lines, the dimension
    ''' line (a LINE or an LWPOLYLINE), two arrows, the MTEXT, three points and ENDBLK.
    ''' </summary>
    Private Shared Function Blocks(ByVal R As DxfRead) As List(Of List(Of DxfObject))
        ' Each block's handle (group 5) in BLOCK_RECORD must be the owner (group 330) of every
        ' entity in that block.
        Dim Records = R.InSection("TABLES", "BLOCK_RECORD")
        Dim All As New List(Of List(Of DxfObject))
        ' Group 2 of each DIMENSION names its block. The regular expression fixes the entity
        ' order, so B(3) is the dimension line, B(4) and B(5) the arrows, B(6) the MTEXT and B(7)
        ' to B(9) the points.
        For Each D In R.InSection("ENTITIES", "DIMENSION")
            Dim B = R.Block(D.V("2"))
            Assert.Matches("^BLOCK LINE LINE (LINE|LWPOLYLINE) (SOLID SOLID|INSERT INSERT) MTEXT POINT POINT POINT ENDBLK$",
                           String.Join(" ", B.Select(Function(E) E.Type)))
            ' Single fails if no record, or more than one record, carries the block's name.
            Assert.Equal(Records.Single(Function(T) T.V("2") = D.V("2")).V("5"), B(0).V("330"))
            ' The check covers ENDBLK as well, so every entity between BLOCK and ENDBLK is owned
            ' by the same record.
            Assert.All(B, Sub(E) Assert.Equal(B(0).V("330"), E.V("330")))
            All.Add(B)
        Next
        Return All
    End Function

    Private Shared Function Texts(ByVal R As DxfRead) As IEnumerable(Of String)
        ' B(6) is always the MTEXT because of the pattern checked in Blocks, and its group 1 is
        ' the shown text.
        Return Blocks(R).Select(Function(B) B(6).V("1"))
    End Function

    <Fact>
    Public Sub HorizontalAndVerticalDimensionsAreWritten()
        Dim CTR As New ControlDWG
        Dim R As DxfRead = DxfRead.Draw(CTR, Sub(A)
                                                 A.AddHV_Dim(New DimHV(CTR) With {.BaseLine = Ln(0, 0, 100, 0), .BaseLineChanged = True, .TextDistance = 10})
                                                 A.AddHV_Dim(New DimHV(CTR) With {.BaseLine = Ln(50, 0, 50, 60), .BaseLineChanged = True, .TextDistance = 10, .TextReplace = "H=60"})
                                                 A.AddDimhv(Ln(0, 0, 0, 40), -10, "")
                                                 A.AddDimhv(Ln(0, 0, 30, 0), 5, "L")
                                             End Sub)
        Dim D = R.InSection("ENTITIES", "DIMENSION")
        ' The blocks are numbered from *D2 in the order the dimensions were added.
        Assert.Equal({"*D2", "*D3", "*D4", "*D5"}, D.Select(Function(E) E.V("2")))
        ' The rotation in group 50 is 0 for the horizontal base line and 90 for the vertical one.
        Assert.Equal({"0", "90"}, {D(0).V("50"), D(1).V("50")})
        ' Group 1 appears only when a text replaces the measurement; measured dimensions leave it
        ' out.
        Assert.Equal({Nothing, "H=60", Nothing, "L"}, D.Select(Function(E) E.V("1")))
        Assert.Equal({"100", "H=60", "40", "L"}, Texts(R))
        Assert.Equal({50.0, 0, 0, 50.0, 60, 0}, Flat(D(1).P(13), D(1).P(14)))
        Dim B = Blocks(R)(1)
        ' the dimension line lies 10 on the left of (50, 0) → (50, 60), the text DimTextH further out
        Assert.Equal({40.0, 0, 0, 40.0, 60, 0}, Flat(B(3).P(10), B(3).P(11)))
        ' The first extension line starts 0.625 from the base point and ends 1.25 past the
        ' dimension line at X 40.
        Assert.Equal({49.375, 0, 0, 38.75, 0, 0}, Flat(B(1).P(10), B(1).P(11)))
        Assert.Equal({37.5, 30, 0}, B(6).P(10))
        ' Group 10 of the DIMENSION is the dimension line's upper end, (40, 60).
        Assert.Equal({40.0, 60, 0}, D(1).P(10))
    End Sub

    ''' <summary>
    ''' An empty ArrowBlock gives SOLID arrows; the other two values give INSERT arrows.
    ''' </summary>
    <Theory>
    <InlineData("")>
    <InlineData("ARR-1")>
    <InlineData("CLOSEDBLANK")>
    Public Sub AlignedDimensionsHaveArrowsPointingOutAtBothEnds(ByVal ArrowBlock As String)
        Dim CTR As New ControlDWG With {.ArrowBlock = ArrowBlock}
        Dim R As DxfRead = DxfRead.Draw(CTR, Sub(A)
                                                 ' Each pair measures the same 3-4-5 segment in both
                                                 ' directions, so all four read 50.
                                                 A.AddAlignedDim(New DimAligned(CTR) With {.BaseLine = Ln(0, 0, 30, 40), .BaseLineChanged = True, .TextDistance = 5})
                                                 A.AddAlignedDim(New DimAligned(CTR) With {.BaseLine = Ln(30, 40, 0, 0), .BaseLineChanged = True, .TextDistance = 5, .TextReplace = "R"})
                                                 A.AddDimAlign(Ln(100, 0, 60, 30), 8, "")
                                                 A.AddDimAlign(Ln(60, 30, 100, 0), 8, "")
                                             End Sub)
        Assert.Equal({"50", "R", "50", "50"}, Texts(R))
        Assert.Equal({Nothing, "R", Nothing, Nothing}, R.InSection("ENTITIES", "DIMENSION").Select(Function(E) E.V("1")))
        For Each B In Blocks(R)
            ' Whatever the base line's direction, the dimension line starts at its lower X.
            Dim Left() As Double = B(3).P(10), Right() As Double = B(3).P(11)
            Assert.True(Left(0) < Right(0))
            For Each E In {B(4), B(5)}
                ' A SOLID's tip is its third corner; an INSERT's tip is its insertion point.
                Dim Tip() As Double = If(E.Type = "SOLID", E.P(12), E.P(10))
                ' Other is the end of the dimension line that this arrow does not sit on.
                Dim Other() As Double = If(Round(Tip).SequenceEqual(Round(Left)), Right, Left)
                Assert.Equal(Round(Tip), Round(If(Other Is Right, Left, Right)))
                If E.Type = "SOLID" Then
                    ' Both back corners lie toward the other end, so the tip points outward.
                    Assert.True(Dot(Tip, E.P(10), Other) > 0)
                    Assert.True(Dot(Tip, E.P(11), Other) > 0)
                Else
                    ' A unit step from the tip along the insert's rotation leads away from the
                    ' other end, so the block points outward.
                    Dim Angle As Double = E.D("50") * Math.PI / 180
                    Assert.True(Dot(Tip, {Tip(0) + Math.Cos(Angle), Tip(1) + Math.Sin(Angle)}, Other) < 0)
                    ' The block name expected here is the same for both non-empty ArrowBlock
                    ' values.
                    Assert.Equal("_CLOSEDBLANK", E.V("2"))
                End If
            Next
            ' The two arrows need distinct handles.
            Assert.NotEqual(B(4).V("5"), B(5).V("5"))
        Next
    End Sub

    <Fact>
    Public Sub ChainedDimensionsFollowEachOtherAlongTheBaseLine()
        Dim CTR As New ControlDWG With {.ScaleK = 1, .Unit = ControlDWG.DrawingUnit.Millimeter}
        Dim R As DxfRead = DxfRead.Draw(CTR, Sub(A)
                                                 ' Each part starts where the one before it ends
                                                 ' along the 450-long base line.
                                                 A.AddDimAlignGroup(Ln(0, 0, 450, 0), 10, {100, 200, 150}, Nothing)
                                                 A.AddDimhvGroup(Ln(0, 0, 0, 450), -10, {100, 200, 150}, {"a", "b", "c"})
                                                 ' The parts are fractions of the 500-long base line,
                                                 ' so they read 100, 150 and 250.
                                                 A.AddDimAlignGroup(Ln(0, 0, 300, 400), 10, {0.2, 0.3, 0.5}, Nothing, False, True)
                                             End Sub)
        Assert.Equal({"100", "200", "150", "a", "b", "c", "100", "150", "250"}, Texts(R))
        Dim D = R.InSection("ENTITIES", "DIMENSION")
        ' Group 13 is a part's start and group 14 its end. The ends follow each other: 0 → 100 →
        ' 300 → 450.
        Assert.Equal({0.0, 0, 0, 100.0, 0, 0, 300.0, 0, 0, 450.0, 0, 0}, Flat(D(0).P(13), D(0).P(14), D(1).P(14), D(2).P(14)))
        Assert.Equal({0.0, 100, 0, 0.0, 300, 0}, Flat(D(3).P(14), D(4).P(14)))
        ' 0.2 × (300, 400) = (60, 80), and (0.2 + 0.3) × (300, 400) = (150, 200).
        Assert.Equal({60.0, 80, 0, 150.0, 200, 0}, Flat(Round(D(6).P(14)), Round(D(7).P(14))))
    End Sub

    <Fact>
    Public Sub CurvedDimensionShowsTheLengthOfItsCenterLine()
        Dim CTR As New ControlDWG
        Dim Outer As New DimCurve(CTR) With {.BaseLine = HalfCircle(20), .TextDistance = -3}
        Dim Inner As New DimCurve(CTR) With {.BaseLine = HalfCircle(20), .CenterLine = HalfCircle(17), .TextDistance = 3}
        Dim R As DxfRead = DxfRead.Draw(CTR, Sub(A)
                                                 A.AddCurveDim(Outer)
                                                 A.AddCurveDim(Inner)
                                             End Sub)
        ' The text is the length rounded to three decimals: the base line's length for Outer, and
        ' the centre line's for Inner.
        Dim Lengths = {Math.Round(HalfCircle(20).Length, 3).ToString, Math.Round(HalfCircle(17).Length, 3).ToString}
        Assert.Equal(Lengths, Texts(R))
        Assert.Equal(Lengths, R.InSection("ENTITIES", "DIMENSION").Select(Function(E) E.V("1")))
        Dim B = Blocks(R)(0)
        ' The curved dimension line is an LWPOLYLINE with nine vertices (group 90).
        Assert.Equal("9", B(3).V("90"))
        ' the dimension line runs from the left end, 3 outside the last segment, the text further out
        Dim Normal As Double = Math.PI * 15 / 16
        ' The first vertex lies 3 from (-20, 0) along the direction at angle 15π/16.
        Assert.Equal(Round({-20 + 3 * Math.Cos(Normal), 3 * Math.Sin(Normal), 0}), Round({B(3).D("10"), B(3).D("20"), 0}))
        ' The text sits between 0.9 and 1 × DimTextH above the vertex with index 4, the middle of
        ' the nine.
        Assert.InRange(B(6).D("20"), B(3).D("20", 4) + CTR.DimTextH * 0.9, B(3).D("20", 4) + CTR.DimTextH)
        ' The two POINT entities mark the base line's ends.
        Assert.Equal({20.0, 0, 0, -20.0, 0, 0}, Flat(Round(B(7).P(10)), Round(B(8).P(10))))
    End Sub

    ''' <summary>
    ''' DimLine runs from the lower X, or from the lower Y when the X are equal; the extension lines
    ''' keep to their base points.
    ''' </summary>
    <Fact>
    Public Sub DimensionLineRunsFromItsLeftEnd()
        Dim CTR As New ControlDWG
        ' The base line runs from X 100 to 0, yet the dimension line lies 10 below it and runs
        ' from 0 to 100.
        Dim D As New DimAligned(CTR) With {.BaseLine = Ln(100, 0, 0, 0), .BaseLineChanged = True, .TextDistance = 10}
        Assert.Equal({0.0, -10, 0, 100.0, -10, 0}, Flat(D.DimLine.Pt1, D.DimLine.Pt2))
        ' The extension line starts 0.625 off the base point and ends 1.25 beyond the dimension
        ' line at -10.
        Assert.Equal({0.0, -0.625, 0, 0.0, -11.25, 0}, Flat(D.LeftLine.Pt1, D.LeftLine.Pt2))
        Assert.Equal({100.0, -0.625, 0}, D.RightLine.Pt1)
        ' The text sits at the midpoint, 2.5 further out than the dimension line.
        Assert.Equal({50.0, -12.5, 0}, D.TextPosition)
        ' With equal X the line starts at the lower Y, and a distance of 10 puts it at X 10.
        D.BaseLine = Ln(0, 50, 0, 0)
        Assert.Equal({10.0, 0, 0, 10.0, 50, 0}, Flat(D.DimLine.Pt1, D.DimLine.Pt2))
        ' inner vertices move along the mean of their segments' normals
        Dim C As New DimCurve(CTR) With {.BaseLine = PL(20, 0, 10, 10, -10, 10, -20, 0), .TextDistance = -3}
        Dim H As Double = Math.Sqrt(0.5)
        ' The segment (-20,0)→(-10,10) has normal (-H, H), so the end moves by 3 × that. At
        ' (-10,10) the mean of (-H, H) and (0, 1) is (-H/2, (1+H)/2), and 3 × that gives the
        ' offsets shown.
        Assert.Equal(Round({-20 - 3 * H, 3 * H, 0, -10 - 1.5 * H, 10 + 1.5 * (1 + H), 0}), Round(Flat(C.DimLine.Pt1, C.DimLine.Pt(1).Pt)))
        ' The extension lines start 0.625 along the end segments' normals.
        Assert.Equal(Round({-20 - 0.625 * H, 0.625 * H, 0}), Round(C.LeftLine.Pt1))
        Assert.Equal(Round({20 + 0.625 * H, 0.625 * H, 0}), Round(C.RightLine.Pt1))
        Assert.Equal(Round({0, 10 + 1.5 * (1 + H) + CTR.DimTextH, 0}), Round(C.TextPosition))
    End Sub

    ''' <summary>
    ''' On a line shorter than two arrows the arrows sit outside its ends, and AddDxf lengthens the
    ''' drawn line by 2 × ArrowSize for solid arrows, by 0.625 × ArrowSize for arrow blocks.
    ''' </summary>
    <Fact>
    Public Sub ShortDimensionsHaveTheirArrowsOutside()
        ' With ArrowSize 2, two arrows need 4, which is more than the 3-long line.
        Dim CTR As New ControlDWG With {.ArrowSize = 2}
        Dim D As New DimAligned(CTR) With {.BaseLine = Ln(0, 0, 3, 0), .BaseLineChanged = True}
        ' The tip is at the base point and the back corners are 2 outside it, at ±ArrowSize/6.
        Assert.Equal({0.0, 0, 0, -2.0, -0.333333, 0, -2.0, 0.333333, 0}, Round(Flat(D.LeftArrow.Select(Function(P) P.Pt).ToArray)))
        Assert.Equal({5.0, 0.333333, 0}, Round(D.RightArrow(1).Pt))
        ' At exactly two arrow lengths the arrows move inside, with their back corners at X 2.
        D.BaseLine = Ln(0, 0, 4, 0)
        Assert.Equal({2.0, 0.333333, 0}, Round(D.LeftArrow(1).Pt))

        ' Solid arrows lengthen each end by 2 × 2 = 4; the DOT block lengthens each end by 0.625 ×
        ' 2 = 1.25.
        For Each Case1 In {({"", -4.0}), ({"DOT", -1.25})}
            CTR.ArrowBlock = CStr(Case1(0))
            Dim B = Blocks(DxfRead.Draw(CTR, Sub(A) A.AddDimAlign(Ln(0, 0, 3, 0), 5, "")))(0)
            ' D("10") and D("11") are the X coordinates of the drawn line's start and end.
            Assert.Equal({CDbl(Case1(1)), 3 - CDbl(Case1(1))}, {B(3).D("10"), B(3).D("11")})
        Next
    End Sub

    ''' <summary>
    ''' ChangeCoordinates scales a real base line by ScaleK, and the text turns it back into the
    ''' drawing unit; with BaseLineChanged the line is taken as it is.
    ''' </summary>
    <Fact>
    Public Sub BaseLinesInRealUnitsAreScaledAndShownInTheUnit()
        Dim CTR As New ControlDWG With {.ScaleK = 100, .Unit = ControlDWG.DrawingUnit.Meter}
        ' Each coordinate is multiplied by ScaleK 100, and the layer is kept.
        Dim Changed As Line = CTR.ChangeCoordinates(New Line With {.Pt1 = {1, 2, 0}, .Pt2 = {3, 4, 0}, .Layer = "WideLine"})
        Assert.Equal({100.0, 200, 0, 300.0, 400, 0}, Flat(Changed.Pt1, Changed.Pt2))
        Assert.Equal("WideLine", Changed.Layer)
        ' A line taken as it is and a real line scaled by 100 give the same dimension line.
        For Each D In {New DimAligned(CTR) With {.BaseLine = Ln(100, 200, 300, 200), .BaseLineChanged = True, .TextDistance = 5},
                       New DimAligned(CTR) With {.BaseLine = Ln(1, 2, 3, 2), .TextDistance = 5}}
            Assert.Equal({100.0, 205, 0, 300, 205, 0}, Flat(D.DimLine.Pt1, D.DimLine.Pt2))
        Next

        Dim R As DxfRead = DxfRead.Draw(CTR, Sub(A)
                                                 A.AddDimAlign(Ln(0, 0, 1.5, 0), 5, "")
                                                 ' With this flag the group's base line and parts are
                                                 ' already in drawing units, so the parts 50 and 100
                                                 ' read 500 and 1000.
                                                 A.AddDimAlignGroup(Ln(0, 0, 150, 0), 5, {50, 100}, Nothing, True)
                                                 A.AddDimAlignGroup(Ln(0, 0, 1.5, 0), 5, {0.5, 0.5}, Nothing, False, True)
                                                 ' Only five texts come back, so this nearly
                                                 ' zero-length line adds no dimension.
                                                 A.AddDimAlign(Ln(0, 0, 0.000001, 0), 5, "")
                                             End Sub)
        Assert.Equal({"1500", "500", "1000", "750", "750"}, Texts(R))
        Assert.Equal({150.0, 0, 0}, R.InSection("ENTITIES", "DIMENSION")(0).P(14))
        CTR.Unit = ControlDWG.DrawingUnit.Centimeter
        ' The same real line shows 150 in centimetres.
        Assert.Equal({"150"}, Texts(DxfRead.Draw(CTR, Sub(A) A.AddDimAlign(Ln(0, 0, 1.5, 0), 5, ""))))
    End Sub
End Class
