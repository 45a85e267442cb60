''' <summary>
''' Short ways to build the items that the tests draw.
''' </summary>
Friend Module Shapes
    ''' <summary>
    ''' The point's z is always 0.
    ''' </summary>
    Function Pt(ByVal X As Double, ByVal Y As Double) As Point
        Return New Point With {.Pt = New Double() {X, Y, 0}}
    End Function

    ''' <summary>
    ''' The default empty layer is written as ThinLine by AddLine.
    ''' </summary>
    Function Ln(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, Optional ByVal Layer As String = "") As Line
        Return New Line With {.Pt1 = New Double() {X1, Y1, 0}, .Pt2 = New Double() {X2, Y2, 0}, .Layer = Layer}
    End Function

    ''' <summary>
    ''' Values are read in pairs as x and y. Integer division drops an odd trailing value, so 5
    ''' values give 2 points.
    ''' </summary>
    Function PL(ParamArray Xy() As Double) As PLine
        Return New PLine With {.Pt = Enumerable.Range(0, Xy.Length \ 2).Select(Function(i) Pt(Xy(2 * i), Xy(2 * i + 1))).ToArray}
    End Function

    ''' <summary>
    ''' A half circle of radius R around (0, 0), counter-clockwise from angle 0, in 8 segments.
    ''' </summary>
    Function HalfCircle(ByVal R As Double) As PLine
        ' The index i runs from 0 to 8, giving 9 points at steps of π/8 from (R, 0) to (-R, 0).
        Return PL(Enumerable.Range(0, 9).SelectMany(Function(i) {R * Math.Cos(Math.PI * i / 8), R * Math.Sin(Math.PI * i / 8)}).ToArray)
    End Function

    ''' <summary>
    ''' Draws one item of each kind, including the four dimension builders, two of which take the
    ''' control directly. The handle and culture tests both draw with it.
    ''' </summary>
    Sub AddEveryKind(ByVal A As AddDxf, ByVal CTR As ControlDWG)
        A.AddLine(Ln(0, 0, 100, 0, "CenterLine"))
        A.AddPLine(PL(0, 0, 10, 0, 10, 10))
        A.AddDonut(Pt(5, 5))
        A.AddHatch(New Hatch With {.OutPline = {PL(0, 0, 10, 0, 10, 10, 0, 0)}})
        A.AddCircle(New Double() {0, 0, 0}, 5, "ThinLine")
        A.AddArc(New ARC With {.Center = {0, 0, 0}, .Radius = 5, .EndAngle = 1})
        A.AddText("T", New Double() {0, 0, 0}, 3, 0, Text.acAlignment.acAlignmentLeft)
        A.InsertFai(New Double() {0, 0, 0}, 12)
        A.AddDimAlign(Ln(0, 0, 30, 40), 5, "")
        A.AddHV_Dim(New DimHV(CTR) With {.BaseLine = Ln(0, 0, 0, 50), .BaseLineChanged = True, .TextDistance = 5})
        A.AddDimAlignGroup(Ln(0, 0, 100, 0), -5, {40, 60}, Nothing)
        A.AddCurveDim(New DimCurve(CTR) With {.BaseLine = HalfCircle(20), .TextDistance = 3})
    End Sub
End Module
