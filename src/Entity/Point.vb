Namespace Global.Entity
    ''' <summary>
    ''' One point: Pt holds X, Y and Z.
    ''' </summary>
    Public Class Point
        Public Pt() As Double
    End Class
End Namespace
