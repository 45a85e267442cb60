Namespace Global.Entity
    ''' <summary>
    ''' A dimension along a polyline, BaseLine, in drawing units. Its dimension line is BaseLine
    ''' moved TextDistance to the left of its direction when positive, and runs from its left end to
    ''' its right end. The text shows the length of CenterLine.
    ''' </summary>
    Public Class DimCurve
        Private CTR As ControlDWG
        Private mCenterLine As PLine
        Public BaseLine As PLine
        Public TextDistance As Double = 0
        ''' <summary>
        ''' Text shown instead of the measurement; "" shows the measurement.
        ''' </summary>
        Public TextReplace As String = ""

        Public Sub New(ByVal CTR As ControlDWG)
            Me.CTR = CTR
        End Sub

        ''' <summary>
        ''' The line whose length the text shows; BaseLine when not set.
        ''' </summary>
        Public Property CenterLine() As PLine
            Get
                If mCenterLine Is Nothing Then Return BaseLine
                Return mCenterLine
            End Get
            Set(ByVal value As PLine)
                mCenterLine = value
            End Set
        End Property

        ''' <summary>
        ''' Each vertex of BaseLine moved TextDistance along the left normal of its segment, or of
        ''' the mean of its two segments' normals, ordered from the left end.
        ''' </summary>
        Public ReadOnly Property DimLine() As PLine
            Get
                Dim P() As Point = Offset()
                If Reversed() Then System.Array.Reverse(P)
                Return New PLine With {.Pt = P}
            End Get
        End Property

        Public ReadOnly Property LeftLine() As Line
            Get
                If Reversed() Then Return ExtensionLine(CTR, BaseLine.Pt2, DimLine.Pt1, Out(BaseLine.PtNum - 2))
                Return ExtensionLine(CTR, BaseLine.Pt1, DimLine.Pt1, Out(0))
            End Get
        End Property

        Public ReadOnly Property RightLine() As Line
            Get
                If Reversed() Then Return ExtensionLine(CTR, BaseLine.Pt1, DimLine.Pt2, Out(0))
                Return ExtensionLine(CTR, BaseLine.Pt2, DimLine.Pt2, Out(BaseLine.PtNum - 2))
            End Get
        End Property

        Public ReadOnly Property LeftArrow() As Point()
            Get
                Dim D As PLine = DimLine
                Return Arrow(CTR, D.Pt1, Direction(D.Pt1, D.Pt(1).Pt), D.Length < 2 * CTR.ArrowSize)
            End Get
        End Property

        Public ReadOnly Property RightArrow() As Point()
            Get
                Dim D As PLine = DimLine
                Return Arrow(CTR, D.Pt2, Direction(D.Pt2, D.Pt(D.PtNum - 2).Pt), D.Length < 2 * CTR.ArrowSize)
            End Get
        End Property

        ''' <summary>
        ''' The point at half the dimension line's length, moved one DimTextH further out.
        ''' </summary>
        Public ReadOnly Property TextPosition() As Double()
            Get
                Dim D As PLine = DimLine, j As Integer = D.MidSegment, Rest As Double = D.Length / 2
                For i = 0 To j - 1
                    Rest = Rest - D.Segment(i).Length
                Next
                Dim M() As Double = Moved(D.Pt(j).Pt, Direction(D.Pt(j).Pt, D.Pt(j + 1).Pt), Rest)
                ' Segment j of the dimension line lies beside segment k of BaseLine.
                Dim k As Integer = j
                If Reversed() Then k = D.PtNum - 2 - j
                Return Moved(M, Out(k), CTR.DimTextH)
            End Get
        End Property

        ''' <summary>
        ''' The left normal of BaseLine's segment i.
        ''' </summary>
        Private Function Normal(ByVal i As Integer) As Double()
            Return LeftNormal(BaseLine.Pt(i).Pt, BaseLine.Pt(i + 1).Pt)
        End Function

        ''' <summary>
        ''' The unit direction from BaseLine's segment i to the dimension line.
        ''' </summary>
        Private Function Out(ByVal i As Integer) As Double()
            Return Moved(New Double() {0, 0, 0}, Normal(i), If(TextDistance < 0, -1, 1))
        End Function

        ''' <summary>
        ''' The vertices of the dimension line in BaseLine's order.
        ''' </summary>
        Private Function Offset() As Point()
            Dim N As Integer = BaseLine.PtNum, P(N - 1) As Point, V() As Double
            For i = 0 To N - 1
                If i = 0 Then
                    V = Normal(0)
                ElseIf i = N - 1 Then
                    V = Normal(N - 2)
                Else
                    V = Moved(Moved(New Double() {0, 0, 0}, Normal(i - 1), 0.5), Normal(i), 0.5)
                End If
                P(i) = New Point With {.Pt = Moved(BaseLine.Pt(i).Pt, V, TextDistance)}
            Next
            Return P
        End Function

        ''' <summary>
        ''' True when the dimension line runs against BaseLine's order of vertices.
        ''' </summary>
        Private Function Reversed() As Boolean
            Dim P() As Point = Offset()
            Return Not IsLeftToRight(P(0).Pt, P(P.Length - 1).Pt)
        End Function
    End Class
End Namespace
