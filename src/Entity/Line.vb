Namespace Global.Entity
    ''' <summary>
    ''' A straight line from Pt1 to Pt2; each point holds X, Y and Z.
    ''' </summary>
    Public Class Line
        Public Pt1() As Double
        Public Pt2() As Double
        Public Layer As String = ""
        Public LineType As String = "Continuous"
        Public LineTypeScale As Double = 1

        Public ReadOnly Property Length() As Double
            Get
                Return Math.Sqrt((Pt2(0) - Pt1(0)) ^ 2 + (Pt2(1) - Pt1(1)) ^ 2 + (Pt2(2) - Pt1(2)) ^ 2)
            End Get
        End Property

        ''' <summary>
        ''' The direction from Pt1 to Pt2 in the XY plane, in radians.
        ''' </summary>
        Public ReadOnly Property Angle() As Double
            Get
                Return Math.Atan2(Pt2(1) - Pt1(1), Pt2(0) - Pt1(0))
            End Get
        End Property

        ''' <summary>
        ''' A copy with its own point arrays.
        ''' </summary>
        Public Function Copy() As Line
            Return New Line With {.Pt1 = CType(Pt1.Clone, Double()), .Pt2 = CType(Pt2.Clone, Double()),
                                  .Layer = Layer, .LineType = LineType, .LineTypeScale = LineTypeScale}
        End Function

        ''' <summary>
        ''' A new line whose Pt1 lies D1 back and whose Pt2 lies D2 forward along this line.
        ''' </summary>
        Public Function Extend(ByVal D1 As Double, ByVal D2 As Double) As Line
            Dim L As Line = Copy()
            Dim N As Double = Length
            For i = 0 To 2
                L.Pt1(i) = Pt1(i) - D1 * (Pt2(i) - Pt1(i)) / N
                L.Pt2(i) = Pt2(i) + D2 * (Pt2(i) - Pt1(i)) / N
            Next
            Return L
        End Function
    End Class
End Namespace
