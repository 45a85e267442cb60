Namespace Global.Entity
    ''' <summary>
    ''' A chain of dimensions along one base line, from its Pt1 towards its Pt2, one a Space item.
    ''' </summary>
    Public Class DimAlignedGroup
        Private CTR As ControlDWG
        Private Space() As Double
        Private Text() As String
        Private TextDistance As Double
        Public BaseLine As Line
        ''' <summary>
        ''' False: BaseLine is in real units and is read through CTR.ChangeCoordinates.
        ''' </summary>
        Public BaseLineChanged As Boolean = False
        ''' <summary>
        ''' True: each Space item is a fraction of the base line's length.
        ''' </summary>
        Public SpaceScaled As Boolean = False
        Public AllDim() As DimAligned

        Public Sub New(ByVal CTR As ControlDWG, ByVal Space() As Double, ByVal Text() As String, ByVal TextDistance As Double)
            Me.CTR = CTR
            Me.Space = Space
            Me.Text = Text
            Me.TextDistance = TextDistance
        End Sub

        ''' <summary>
        ''' Fills AllDim: dimension i measures Space(i) along the base line, after the ones before
        ''' it, and shows Text(i).
        ''' </summary>
        Public Sub GetDim()
            Dim B As Line = BaseLine
            If Not BaseLineChanged Then B = CTR.ChangeCoordinates(BaseLine)
            Dim L As Double = B.Length, At As Double = 0, S As Double
            ReDim AllDim(UBound(Space))
            For i = 0 To UBound(Space)
                S = Space(i) : If SpaceScaled Then S = S * L
                ' Pt1 moves At forward and Pt2 ends At + S from B.Pt1.
                AllDim(i) = New DimAligned(CTR) With {.BaseLine = B.Extend(-At, At + S - L), .BaseLineChanged = True,
                                                      .TextDistance = TextDistance, .TextReplace = Text(i)}
                At = At + S
            Next
        End Sub
    End Class
End Namespace
