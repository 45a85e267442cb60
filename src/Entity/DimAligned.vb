Namespace Global.Entity
    ''' <summary>
    ''' A dimension along BaseLine. Its dimension line lies TextDistance from the base line, on the
    ''' left of Pt1 to Pt2 when positive, and runs from its left end to its right end.
    ''' </summary>
    Public Class DimAligned
        Private CTR As ControlDWG
        Public BaseLine As Line
        ''' <summary>
        ''' False: BaseLine is in real units and is read through CTR.ChangeCoordinates.
        ''' </summary>
        Public BaseLineChanged As Boolean = False
        Public TextDistance As Double = 0
        ''' <summary>
        ''' Text shown instead of the measurement; "" shows the measurement.
        ''' </summary>
        Public TextReplace As String = ""

        Public Sub New(ByVal CTR As ControlDWG)
            Me.CTR = CTR
        End Sub

        Public ReadOnly Property DimLine() As Line
            Get
                Dim E()() As Double = Ends()
                Return New Line With {.Pt1 = E(2), .Pt2 = E(3)}
            End Get
        End Property

        Public ReadOnly Property LeftLine() As Line
            Get
                Dim E()() As Double = Ends()
                Return ExtensionLine(CTR, E(0), E(2), E(4))
            End Get
        End Property

        Public ReadOnly Property RightLine() As Line
            Get
                Dim E()() As Double = Ends()
                Return ExtensionLine(CTR, E(1), E(3), E(4))
            End Get
        End Property

        Public ReadOnly Property LeftArrow() As Point()
            Get
                Dim D As Line = DimLine
                Return Arrow(CTR, D.Pt1, Direction(D.Pt1, D.Pt2), D.Length < 2 * CTR.ArrowSize)
            End Get
        End Property

        Public ReadOnly Property RightArrow() As Point()
            Get
                Dim D As Line = DimLine
                Return Arrow(CTR, D.Pt2, Direction(D.Pt2, D.Pt1), D.Length < 2 * CTR.ArrowSize)
            End Get
        End Property

        ''' <summary>
        ''' The middle of the dimension line, moved one DimTextH further from the base line.
        ''' </summary>
        Public ReadOnly Property TextPosition() As Double()
            Get
                Dim E()() As Double = Ends()
                Dim M() As Double = Moved(E(2), New Double() {E(3)(0) - E(2)(0), E(3)(1) - E(2)(1), E(3)(2) - E(2)(2)}, 0.5)
                Return Moved(M, E(4), CTR.DimTextH)
            End Get
        End Property

        ''' <summary>
        ''' The left and right base points, the left and right ends of the dimension line, and the
        ''' unit direction from the base line to the dimension line.
        ''' </summary>
        Private Function Ends() As Double()()
            Dim B As Line = BaseLine
            If Not BaseLineChanged Then B = CTR.ChangeCoordinates(BaseLine)
            Dim N() As Double = LeftNormal(B.Pt1, B.Pt2)
            Dim P1() As Double = Moved(B.Pt1, N, TextDistance)
            Dim P2() As Double = Moved(B.Pt2, N, TextDistance)
            Dim Out() As Double = Moved(New Double() {0, 0, 0}, N, If(TextDistance < 0, -1, 1))
            If IsLeftToRight(P1, P2) Then Return New Double()() {B.Pt1, B.Pt2, P1, P2, Out}
            Return New Double()() {B.Pt2, B.Pt1, P2, P1, Out}
        End Function
    End Class
End Namespace
