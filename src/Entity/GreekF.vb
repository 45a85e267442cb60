Namespace Global.Entity
    ''' <summary>
    ''' A rebar diameter symbol. Grade 1 is FI, 2 is FII, and 0 lets the diameter choose.
    ''' </summary>
    Public Class GreekF
        Public InsertPt() As Double
        Public Diameter As Integer
        Public Height As Double = 2
        Public ScaleK As Double = 1
        Public Angle As Double = 0
        Public Grade As Short = 0
    End Class
End Namespace
