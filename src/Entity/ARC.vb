Namespace Global.Entity
    ''' <summary>
    ''' An arc around Center, drawn counter-clockwise from StartAngle to EndAngle (radians).
    ''' </summary>
    Public Class ARC
        Public Center() As Double
        Public Radius As Double = 0
        Public StartAngle As Double = 0
        Public EndAngle As Double = 0
        Public Layer As String = ""
    End Class
End Namespace
