Namespace Global.Entity
    ''' <summary>
    ''' Closed outlines, each filled with the 45° line pattern. The last point of an outline
    ''' repeats its first.
    ''' </summary>
    Public Class Hatch
        Public OutPline() As PLine
        Public PatternName As String = "ANSI31"
        Public PatternScale As Double = 1
    End Class
End Namespace
