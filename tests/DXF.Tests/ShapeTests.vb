''' <summary>
''' Lines, polylines, donuts, hatches, circles, arcs, texts and rebar symbols, each written and read
''' back; then the rules they rest on.
''' </summary>
Public Class ShapeTests
    ''' <summary>
    ''' Draws with a new ControlDWG when none is given, writes the file, reads it back and keeps
    ''' only the ENTITIES objects of the requested type, in the order they were written.
    ''' </summary>
    Private Shared Function Entities(ByVal Type As String, ByVal Add As Action(Of AddDxf), Optional ByVal CTR As ControlDWG = Nothing) As List(Of DxfObject)
        Return DxfRead.Draw(If(CTR, New ControlDWG), Add).InSection("ENTITIES", Type)
    End Function

    <Fact>
    Public Sub AddLineWritesEachLineWithItsLayersLineType()
        ' The three overloads are used in turn. The array form skips Nothing, and Ln's empty layer
        ' comes back as ThinLine.
        Dim L = Entities("LINE", Sub(A)
                                     A.AddLine(New Double() {0, 0, 0}, New Double() {10, 0, 0}, "WideLine")
                                     A.AddLine(Ln(0, 5, 10, 5, "CenterLine"))
                                     A.AddLine({Ln(0, 10, 10, 20, "DashedLine"), Nothing, Ln(1, 2, 3, 4)})
                                 End Sub)
        Assert.Equal({"WideLine", "CenterLine", "DashedLine", "ThinLine"}, L.Select(Function(E) E.V("8")))
        ' The line type follows the layer: CenterLine gives CENTER, DashedLine gives DASHED, and
        ' every other layer gives Continuous.
        Assert.Equal({"Continuous", "CENTER", "DASHED", "Continuous"}, L.Select(Function(E) E.V("6")))
        Assert.Equal({0.0, 10, 0}, L(2).P(10))
        Assert.Equal({10.0, 20, 0}, L(2).P(11))
    End Sub

    <Fact>
    Public Sub AddPLineWritesOpenAndClosedPolylines()
        ' Group 70 is 128 for an open polyline and 1 for a closed one. Group 90 counts the
        ' vertices: 3, 4, 2 and 2, because the Nothing entry writes no polyline.
        Dim P = Entities("LWPOLYLINE", Sub(A)
                                           A.AddPLine(PL(0, 0, 10, 0, 10, 10))
                                           A.AddPLine(New PLine With {.Pt = PL(0, 0, 5, 0, 5, 5, 0, 5).Pt, .Closed = True, .ConstantWidth = 0.5})
                                           A.AddPLine({New PLine With {.Pt = PL(1, 1, 2, 2).Pt, .Closed = True}, Nothing, PL(3, 3, 4, 4)})
                                       End Sub)
        Assert.Equal({"128", "1", "1", "128"}, P.Select(Function(E) E.V("70")))
        Assert.Equal({"3", "4", "2", "2"}, P.Select(Function(E) E.V("90")))
        Assert.Equal("0.5", P(1).V("43"))
        ' The third vertex of the first polyline, found by taking index 2 of groups 10 and 20, is
        ' (10, 10).
        Assert.Equal({10.0, 10}, {P(0).D("10", 2), P(0).D("20", 2)})
    End Sub

    <Fact>
    Public Sub AddDonutWritesAFilledDiscAtEachPoint()
        Dim CTR As New ControlDWG With {.ScaleK = 100}
        Dim D = Entities("LWPOLYLINE", Sub(A)
                                           A.AddDonut(Pt(10, 10))
                                           A.AddDonut(Pt(20, 10), 1)
                                           ' The array form skips Nothing and gives both of its
                                           ' points radius 2, which produces the repeated 2 in the
                                           ' expected widths and five discs in all.
                                           A.AddDonut({Pt(30, 10), Nothing, Pt(40, 10)}, 2)
                                           A.AddDonut({New Donut With {.Points = {Pt(50, 10)}, .Radius = 3}})
                                       End Sub, CTR)
        ' a zero radius takes 0.5 × ScaleK / 20
        Assert.Equal({2.5, 1, 2, 2, 3}, D.Select(Function(E) E.D("43")))
        ' Each disc is a closed polyline whose segments have bulge 1, so they are half circles.
        Assert.All(D, Sub(E) Assert.Equal({"1", "1", "Hatch"}, {E.V("70"), E.V("42"), E.V("8")}))
        ' The vertices lie half the radius to each side of the center: 10 ± 1.25 for radius 2.5.
        ' With the width equal to the radius, the stroke fills the disc from the center out to the
        ' full radius.
        Assert.Equal({8.75, 11.25}, {D(0).D("10"), D(0).D("10", 1)})
        Assert.Equal({50 - 1.5, 50 + 1.5}, {D(4).D("10"), D(4).D("10", 1)})
    End Sub

    <Fact>
    Public Sub AddHatchWritesOneHatchPerOutlineWithItsEdges()
        ' The Nothing outline is skipped, so one hatch is written for each of the two real
        ' outlines.
        Dim H = Entities("HATCH", Sub(A) A.AddHatch(New Hatch With {.OutPline = {PL(0, 0, 10, 0, 10, 10, 0, 0), Nothing,
                                                                                    PL(20, 0, 30, 0, 30, 10, 20, 10, 20, 0)}}))
        Assert.Equal(2, H.Count)
        ' Group 93 counts the edges, one fewer than the points: 4 points give 3 edges and 5 points
        ' give 4 edges.
        Assert.Equal({"3", "4"}, H.Select(Function(E) E.V("93")))
        Assert.All(H, Sub(E) Assert.Equal("ANSI31", E.V("2")))
        ' Group 10 has one more pair before the edges than group 11 does. Index 3 of group 10 and
        ' index 2 of group 11 therefore both belong to the third edge of the second outline, (30,
        ' 10) to (20, 10).
        Assert.Equal({30.0, 10, 20, 10}, {H(1).D("10", 3), H(1).D("20", 3), H(1).D("11", 2), H(1).D("21", 2)})
    End Sub

    <Fact>
    Public Sub AddCircleWritesCirclesAndSkipsAZeroRadius()
        Dim C = Entities("CIRCLE", Sub(A)
                                       A.AddCircle(New Circle With {.Center = {1, 2, 0}, .Radius = 3, .Layer = "WideLine"})
                                       A.AddCircle(New Double() {4, 5, 0}, 6, "Hatch")
                                       A.AddCircle(New Double() {4, 5, 0}, 0, "Hatch")
                                       A.AddCircle({New Circle With {.Center = {7, 8, 0}, .Radius = 9}, Nothing,
                                                    New Circle With {.Center = {7, 8, 0}}})
                                   End Sub)
        Assert.Equal({3.0, 6, 9}, C.Select(Function(E) E.D("40")))
        Assert.Equal({"WideLine", "Hatch", "ThinLine"}, C.Select(Function(E) E.V("8")))
        Assert.Equal({4.0, 5, 0}, C(1).P(10))
    End Sub

    <Fact>
    Public Sub AddArcWritesItsAnglesInDegrees()
        Dim R = Entities("ARC", Sub(A)
                                    ' Angles are given in radians and written in degrees: π/2 and
                                    ' π become 90 and 180.
                                    A.AddArc(New ARC With {.Center = {1, 2, 0}, .Radius = 3, .StartAngle = Math.PI / 2, .EndAngle = Math.PI, .Layer = "CenterLine"})
                                    ' The unset start angle writes 0, and π/4 writes 45. The
                                    ' Nothing entry is skipped.
                                    A.AddArc({New ARC With {.Center = {0, 0, 0}, .Radius = 4, .EndAngle = Math.PI / 4}, Nothing})
                                End Sub)
        Assert.Equal({90.0, 180}, {R(0).D("50"), R(0).D("51")})
        Assert.Equal({0.0, 45}, {R(1).D("50"), R(1).D("51")})
        Assert.Equal({"CENTER", "Continuous"}, R.Select(Function(E) E.V("6")))
        Assert.Equal({1.0, 2, 0}, R(0).P(10))
    End Sub

    <Fact>
    Public Sub AddTextWritesTextsAndSkipsEmptyOnes()
        ' DimTextH is the height used by "B", which has no height, and by "C", whose height is 0.
        Dim CTR As New ControlDWG With {.DimTextH = 3.5}
        Dim T = Entities("TEXT", Sub(A)
                                     A.AddText(New Text With {.TextString = "A", .InsertPt = {1, 2, 0}, .Height = 5, .Angle = Math.PI / 2, .TextStyle = "HZ"})
                                     ' The text without a string and the Nothing entry write
                                     ' nothing.
                                     A.AddText({New Text With {.TextString = "B", .InsertPt = {3, 4, 0}}, New Text With {.InsertPt = {0, 0, 0}}, Nothing})
                                     A.AddText("C", New Double() {5, 6, 0}, 0, 0.7, Text.acAlignment.acAlignmentMiddle)
                                     ' An empty string writes no text, so only A, B and C come
                                     ' back.
                                     A.AddText("", New Double() {5, 6, 0}, 1, 1, Text.acAlignment.acAlignmentLeft)
                                 End Sub, CTR)
        Assert.Equal({"A", "B", "C"}, T.Select(Function(E) E.V("1")))
        Assert.Equal({5.0, 3.5, 3.5}, T.Select(Function(E) E.D("40")))
        ' Without a width factor the text gets 0.8, while "C" keeps its given 0.7.
        Assert.Equal({0.8, 0.8, 0.7}, T.Select(Function(E) E.D("41")))
        Assert.Equal({"HZ", "Standard", "Standard"}, T.Select(Function(E) E.V("7")))
        Assert.Equal({"0", "0", "4"}, T.Select(Function(E) E.V("72")))
        Assert.Equal(90.0, T(0).D("50"))
        Assert.Equal({5.0, 6, 0}, T(2).P(11))
    End Sub

    <Fact>
    Public Sub InsertFaiInsertsTheBlockOfItsGradeAndDiameter()
        Dim R As DxfRead = DxfRead.Draw(New ControlDWG, Sub(A)
                                                            ' The block name is built from the grade and the
                                                            ' diameter. Diameter 8 with the default grade gives
                                                            ' FI8, and grade 1 with diameter 12 gives FI12. A
                                                            ' GreekF with no grade set gives FII12.
                                                            A.InsertFai(New Double() {1, 2, 0}, 8)
                                                            ' Grade 2 gives FII25. The 50 is written as the
                                                            ' scale in both groups 41 and 43, and the angle π
                                                            ' becomes 180 degrees.
                                                            A.InsertFai(New Double() {3, 4, 0}, 25, 2, 50, Math.PI)
                                                            A.InsertFai(New GreekF With {.InsertPt = {5, 6, 0}, .Diameter = 12, .Grade = 1})
                                                            A.InsertFai(New GreekF With {.InsertPt = {7, 8, 0}, .Diameter = 12})
                                                        End Sub)
        Dim I = R.InSection("ENTITIES", "INSERT")
        Assert.Equal({"FI8", "FII25", "FI12", "FII12"}, I.Select(Function(E) E.V("2")))
        ' Every inserted block name must have a BLOCK defined in BLOCKS.
        Assert.All(I, Sub(E) Assert.Contains(R.InSection("BLOCKS", "BLOCK"), Function(B) B.V("2") = E.V("2")))
        Assert.Equal({180.0, 50, 50}, {I(1).D("50"), I(1).D("41"), I(1).D("43")})
        Assert.Equal({3.0, 4, 0}, I(1).P(10))
    End Sub

    ''' <summary>
    ''' GetLayer: CenterLine and DashedLine take their line type at LineTypeScale, or at ScaleK / 100
    ''' for 0; every other layer is Continuous at 1, and no layer is ThinLine.
    ''' </summary>
    <Fact>
    Public Sub LayerChoosesTheLineTypeAndItsScale()
        Dim CTR As New ControlDWG With {.ScaleK = 200}
        ' The layer decides, not the given line type. CenterLine at scale 0 takes ScaleK / 100 =
        ' 2. DashedLine keeps DASHED at 3 even though Continuous was passed. WideLine ignores
        ' DASHED and 5 and writes Continuous at 1, and a Nothing layer does the same.
        Dim L = Entities("LINE", Sub(A)
                                     A.AddLine(New Line With {.Pt1 = {0, 0, 0}, .Pt2 = {1, 0, 0}, .Layer = "CenterLine", .LineTypeScale = 0})
                                     A.AddLine(New Double() {0, 0, 0}, New Double() {1, 0, 0}, "DashedLine", "Continuous", 3)
                                     A.AddLine(New Line With {.Pt1 = {0, 0, 0}, .Pt2 = {1, 0, 0}, .Layer = "WideLine", .LineType = "DASHED", .LineTypeScale = 5})
                                     A.AddLine(New Line With {.Pt1 = {0, 0, 0}, .Pt2 = {1, 0, 0}, .Layer = Nothing})
                                 End Sub, CTR)
        Assert.Equal({"CENTER", "DASHED", "Continuous", "Continuous"}, L.Select(Function(E) E.V("6")))
        Assert.Equal({2.0, 3, 1, 1}, L.Select(Function(E) E.D("48")))
        Assert.Equal("ThinLine", L(3).V("8"))
    End Sub

    ''' <summary>
    ''' Items without points are skipped, and use no handle.
    ''' </summary>
    <Fact>
    Public Sub ItemsWithoutPointsWriteNothing()
        ' Each call before the last lacks a point it needs: a second end, any line at all,
        ' vertices, a point, a center or an insert point.
        Dim R As DxfRead = DxfRead.Draw(New ControlDWG, Sub(A)
                                                            A.AddLine(New Line With {.Pt1 = {0, 0, 0}})
                                                            A.AddLine(CType(Nothing, Line()))
                                                            A.AddPLine(New PLine)
                                                            A.AddPLine({New PLine})
                                                            A.AddDonut(New Point)
                                                            A.AddCircle(CType(Nothing, Double()), 1, "")
                                                            A.AddArc(New ARC With {.Radius = 1})
                                                            A.InsertFai(Nothing, 8)
                                                            A.AddText("A", Nothing, 1, 1, Text.acAlignment.acAlignmentLeft)
                                                            A.AddLine(Ln(0, 0, 1, 1))
                                                        End Sub)
        Dim E = R.InSection("ENTITIES", Nothing)
        Assert.Equal("LINE", E.Last.Type)
        ' The only entity written is the final line. Its expected handle, 7D0, shows that none of
        ' the skipped calls used up a handle.
        Assert.Equal("7D0", E.Last.V("5"))
    End Sub

    <Fact>
    Public Sub LineAndPLineMeasureAndExtendAlongTheirDirection()
        ' From (1, 1) to (4, 5) the line runs 3 across and 4 up, giving length 5 and angle
        ' Atan2(4, 3).
        Dim L As Line = Ln(1, 1, 4, 5)
        Assert.Equal(5.0, L.Length, 9)
        Assert.Equal(Math.Atan2(4, 3), L.Angle, 9)
        ' Straight down gives -π/2, so angles run from -π to π as Atan2 returns them.
        Assert.Equal(-Math.PI / 2, Ln(0, 1, 0, 0).Angle, 9)
        ' Extending moves 5 back from Pt1 and 10 past Pt2 along the unit direction (0.6, 0.8),
        ' giving (-2, -3) and (10, 13). The result is a new line, and L keeps its points.
        Dim E As Line = L.Extend(5, 10)
        Assert.Equal({-2.0, -3, 0}, E.Pt1.Select(Function(V) Math.Round(V, 9)))
        Assert.Equal({10.0, 13, 0}, E.Pt2.Select(Function(V) Math.Round(V, 9)))
        Assert.Equal({1.0, 1, 0}, L.Pt1)
        ' Copy gives the new line its own point arrays, so changing the copy leaves L as it was.
        Dim C As Line = L.Copy
        C.Pt1(0) = 9
        Assert.Equal(1.0, L.Pt1(0))

        Dim P As PLine = PL(0, 0, 10, 0, 10, 30)
        ' Length is 10 + 30 = 40. The start angle is that of the first segment (0) and the end
        ' angle that of the last segment (π/2).
        Assert.Equal(40.0, P.Length, 9)
        Assert.Equal({0.0, Math.PI / 2, Math.PI / 2}, {P.StartAngle, P.EndAngle, P.MidAngle})
        Assert.Equal(0.0, PL(0, 0, 30, 0, 30, 10).MidAngle)
        ' The first vertex moves 2 back along the first segment and the last vertex moves 3 on
        ' along the last segment. P itself is unchanged.
        Dim X As PLine = P.Extend(2, 3)
        Assert.Equal({-2.0, 0, 0}, X.Pt1)
        Assert.Equal({10.0, 33, 0}, X.Pt2)
        Assert.Equal({0.0, 0, 0}, P.Pt1)
        Assert.Null(New PLine().Pt1)
    End Sub
End Class
