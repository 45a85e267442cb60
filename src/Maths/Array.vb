Namespace Global.Maths
    ''' <summary>
    ''' Array helpers used when the DXF sections are joined.
    ''' </summary>
    Public Class Array
        ''' <summary>
        ''' Returns a new array holding A followed by B.
        ''' </summary>
        Public Shared Function AddArray(ByVal A() As String, ByVal B() As String) As String()
            Dim C(UBound(A) + UBound(B) + 1) As String
            A.CopyTo(C, 0)
            B.CopyTo(C, UBound(A) + 1)
            Return C
        End Function
    End Class
End Namespace
