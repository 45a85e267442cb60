Namespace Global.Entity
    ''' <summary>
    ''' A circle around Center (X, Y, Z).
    ''' </summary>
    Public Class Circle
        Public Center() As Double
        Public Radius As Double = 0
        Public Layer As String = ""
        Public LineType As String = "Continuous"
        Public LineTypeScale As Double = 1
    End Class
End Namespace
