Namespace Global.Entity
    ''' <summary>
    ''' A polyline through the points Pt(0) to Pt(PtNum - 1).
    ''' </summary>
    Public Class PLine
        Public Pt() As Point
        Public Closed As Boolean = False
        Public ConstantWidth As Double = 0
        Public Layer As String = ""
        Public LineTypeScale As Double = 1

        Public ReadOnly Property PtNum() As Integer
            Get
                If Pt Is Nothing Then Return 0
                Return Pt.Length
            End Get
        End Property

        ''' <summary>
        ''' The first vertex, or Nothing when there is none.
        ''' </summary>
        Public ReadOnly Property Pt1() As Double()
            Get
                If PtNum = 0 Then Return Nothing
                Return Pt(0).Pt
            End Get
        End Property

        ''' <summary>
        ''' The last vertex, or Nothing when there is none.
        ''' </summary>
        Public ReadOnly Property Pt2() As Double()
            Get
                If PtNum = 0 Then Return Nothing
                Return Pt(PtNum - 1).Pt
            End Get
        End Property

        Public ReadOnly Property Length() As Double
            Get
                Dim L As Double = 0
                For i = 0 To PtNum - 2
                    L = L + Segment(i).Length
                Next
                Return L
            End Get
        End Property

        ''' <summary>
        ''' The direction of the first segment, in radians.
        ''' </summary>
        Public ReadOnly Property StartAngle() As Double
            Get
                Return Segment(0).Angle
            End Get
        End Property

        ''' <summary>
        ''' The direction of the last segment, in radians.
        ''' </summary>
        Public ReadOnly Property EndAngle() As Double
            Get
                Return Segment(PtNum - 2).Angle
            End Get
        End Property

        ''' <summary>
        ''' The direction of the segment that holds the point at half the length, in radians.
        ''' </summary>
        Public ReadOnly Property MidAngle() As Double
            Get
                Return Segment(MidSegment()).Angle
            End Get
        End Property

        ''' <summary>
        ''' A new polyline whose first vertex lies D1 back along the first segment and whose last
        ''' vertex lies D2 forward along the last segment.
        ''' </summary>
        Public Function Extend(ByVal D1 As Double, ByVal D2 As Double) As PLine
            Dim P As New PLine With {.Closed = Closed, .ConstantWidth = ConstantWidth, .Layer = Layer, .LineTypeScale = LineTypeScale}
            P.Pt = Pt.Select(Function(V) New Point With {.Pt = CType(V.Pt.Clone, Double())}).ToArray
            P.Pt(0).Pt = Segment(0).Extend(D1, 0).Pt1
            P.Pt(PtNum - 1).Pt = Segment(PtNum - 2).Extend(0, D2).Pt2
            Return P
        End Function

        ''' <summary>
        ''' The segment from Pt(i) to Pt(i + 1).
        ''' </summary>
        Friend Function Segment(ByVal i As Integer) As Line
            Return New Line With {.Pt1 = Pt(i).Pt, .Pt2 = Pt(i + 1).Pt}
        End Function

        ''' <summary>
        ''' The index of the segment that holds the point at half the length.
        ''' </summary>
        Friend Function MidSegment() As Integer
            Dim L As Double = 0, Half As Double = Length / 2
            For i = 0 To PtNum - 3
                L = L + Segment(i).Length
                If L >= Half Then Return i
            Next
            Return PtNum - 2
        End Function
    End Class
End Namespace
