Namespace Global.Entity
    ''' <summary>
    ''' A dimension of a horizontal or vertical base line, with the geometry of DimAligned.
    ''' </summary>
    Public Class DimHV
        Inherits DimAligned

        Public Sub New(ByVal CTR As ControlDWG)
            MyBase.New(CTR)
        End Sub
    End Class
End Namespace
