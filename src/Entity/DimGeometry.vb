Namespace Global.Entity
    ''' <summary>
    ''' The plane geometry that the dimension types share. Points hold X, Y and Z; directions and
    ''' normals lie in the XY plane.
    ''' </summary>
    Friend Module DimGeometry
        ''' <summary>
        ''' The unit direction from P1 to P2.
        ''' </summary>
        Function Direction(ByVal P1() As Double, ByVal P2() As Double) As Double()
            Dim L As Double = Math.Sqrt((P2(0) - P1(0)) ^ 2 + (P2(1) - P1(1)) ^ 2)
            Return New Double() {(P2(0) - P1(0)) / L, (P2(1) - P1(1)) / L, 0}
        End Function

        ''' <summary>
        ''' The unit normal on the left of the direction from P1 to P2.
        ''' </summary>
        Function LeftNormal(ByVal P1() As Double, ByVal P2() As Double) As Double()
            Dim D() As Double = Direction(P1, P2)
            Return New Double() {-D(1), D(0), 0}
        End Function

        ''' <summary>
        ''' P moved the distance D along V.
        ''' </summary>
        Function Moved(ByVal P() As Double, ByVal V() As Double, ByVal D As Double) As Double()
            Return New Double() {P(0) + D * V(0), P(1) + D * V(1), P(2) + D * V(2)}
        End Function

        ''' <summary>
        ''' True when P1 is the left end: the lower X, or the lower Y when the X are equal.
        ''' </summary>
        Function IsLeftToRight(ByVal P1() As Double, ByVal P2() As Double) As Boolean
            Return P1(0) < P2(0) OrElse (P1(0) = P2(0) AndAlso P1(1) <= P2(1))
        End Function

        ''' <summary>
        ''' The extension line from BasePt, moved DimOffset towards the dimension line, to DimPt
        ''' moved DimExtend beyond it; Out is the unit direction from the base to the dimension line.
        ''' </summary>
        Function ExtensionLine(ByVal CTR As ControlDWG, ByVal BasePt() As Double, ByVal DimPt() As Double, ByVal Out() As Double) As Line
            Return New Line With {.Pt1 = Moved(BasePt, Out, CTR.DimOffset), .Pt2 = Moved(DimPt, Out, CTR.DimExtend)}
        End Function

        ''' <summary>
        ''' The tip and the two back corners of an arrow, ArrowSize long and ArrowSize / 3 wide.
        ''' Into points from the tip along the dimension line; Outside puts the arrow beyond the end.
        ''' </summary>
        Function Arrow(ByVal CTR As ControlDWG, ByVal Tip() As Double, ByVal Into() As Double, ByVal Outside As Boolean) As Point()
            Dim A As Double = CTR.ArrowSize
            If Outside Then Into = Moved(New Double() {0, 0, 0}, Into, -1)
            Dim Back() As Double = Moved(Tip, Into, A)
            Dim Side() As Double = {-Into(1), Into(0), 0}
            Return New Point() {New Point With {.Pt = CType(Tip.Clone, Double())},
                                New Point With {.Pt = Moved(Back, Side, A / 6)},
                                New Point With {.Pt = Moved(Back, Side, -A / 6)}}
        End Function
    End Module
End Namespace
