''' <summary>
''' Draws a few items of every kind that AddDxf offers and writes them to the next free
''' drawing&lt;i&gt;.dxf in the folder given on the command line.
''' </summary>
Module Program
    ''' <summary>
    ''' Builds a vertex on the XY plane with Z = 0, for the polylines, donut and hatch below.
    ''' </summary>
    Function P(ByVal X As Double, ByVal Y As Double) As Point
        Return New Point With {.Pt = New Double() {X, Y, 0}}
    End Function

    Sub Main(ByVal Args() As String)
        Dim CTR As New ControlDWG
        ' With no argument the current folder "." is used, and GetFullPath makes either one
        ' absolute.
        CTR.DxfFile = DXF.AddDxf.GetDXFfile(IO.Path.GetFullPath(If(Args.Length > 0, Args(0), ".")))
        Dim ADXF As New DXF.AddDxf(CTR)

        ADXF.AddLine(New Double() {0, 0, 0}, New Double() {200, 0, 0}, "WideLine")
        ADXF.AddLine(New Line With {.Pt1 = {100, -20, 0}, .Pt2 = {100, 120, 0}, .Layer = "CenterLine"})
        ADXF.AddPLine(New PLine With {.Pt = {P(0, 0), P(200, 0), P(200, 100), P(0, 100)}, .Closed = True})
        ADXF.AddPLine(New PLine With {.Pt = {P(20, 20), P(60, 60), P(100, 20)}, .Layer = "DashedLine"})
        ADXF.AddDonut(New Point() {P(30, 10), P(50, 10), P(70, 10)}, 2)
        ' The outline ends on P(140, 20) again, because a hatch outline's last point repeats its
        ' first.
        ADXF.AddHatch(New Hatch With {.OutPline = {New PLine With {.Pt = {P(140, 20), P(180, 20), P(180, 60), P(140, 60), P(140, 20)}}}})
        ADXF.AddCircle(New Double() {160, 80, 0}, 10, "ThinLine")
        ADXF.AddCircle(New Circle With {.Center = {40, 80, 0}, .Radius = 8, .Layer = "WideLine"})
        ADXF.AddArc(New ARC With {.Center = {100, 50, 0}, .Radius = 30, .StartAngle = 0, .EndAngle = Math.PI})
        ' Counter-clockwise from -π/2 to π/2 gives the right half of a circle around (40, 80), the
        ' centre of the circle above.
        ADXF.AddArc({New ARC With {.Center = {40, 80, 0}, .Radius = 12, .StartAngle = -Math.PI / 2, .EndAngle = Math.PI / 2, .Layer = "DashedLine"}})
        ADXF.AddText("Bridge", New Double() {100, 110, 0}, 5, 0.8, Text.acAlignment.acAlignmentCenter)
        ADXF.AddText(New Text With {.TextString = "1:1", .InsertPt = {180, 110, 0}})
        ADXF.InsertFai(New Double() {20, 40, 0}, 8)
        ADXF.InsertFai(New GreekF With {.InsertPt = {20, 60, 0}, .Diameter = 25})

        ADXF.AddDimAlign(New Line With {.Pt1 = {0, 100, 0}, .Pt2 = {200, 100, 0}}, 15, "")
        ' BaseLineChanged skips the ScaleK scaling. The base line runs along +Y, so its left
        ' normal is (-1, 0), and -15 puts the dimension line at x = 215.
        ADXF.AddHV_Dim(New DimHV(CTR) With {.BaseLine = New Line With {.Pt1 = {200, 0, 0}, .Pt2 = {200, 100, 0}},
                                             .BaseLineChanged = True, .TextDistance = -15})
        ' The three spaces add up to 200, the length of the bottom edge.
        ADXF.AddDimAlignGroup(New Line With {.Pt1 = {0, 0, 0}, .Pt2 = {200, 0, 0}}, -15, New Double() {50, 100, 50}, Nothing)
        ' Nine points at angles πi/8 trace the first arc's half circle, travelling
        ' counter-clockwise, so their left side faces the centre and TextDistance 8 places the
        ' dimension line inside.
        ADXF.AddCurveDim(New DimCurve(CTR) With {.BaseLine = New PLine With {.Pt = Enumerable.Range(0, 9).Select(
            Function(i) P(100 + 30 * Math.Cos(Math.PI * i / 8), 50 + 30 * Math.Sin(Math.PI * i / 8))).ToArray}, .TextDistance = 8})

        ADXF.WriteFile()
        Console.WriteLine(CTR.DxfFile)
    End Sub
End Module
