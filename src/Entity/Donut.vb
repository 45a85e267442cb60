Namespace Global.Entity
    ''' <summary>
    ''' Filled discs of one radius at the given points; a zero radius lets AddDxf choose it.
    ''' </summary>
    Public Class Donut
        Public Points() As Point
        Public Radius As Double = 0
    End Class
End Namespace
