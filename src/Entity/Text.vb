Namespace Global.Entity
    ''' <summary>
    ''' One line of text. Angle is in radians; a zero Height or Width leaves AddDxf its defaults.
    ''' </summary>
    Public Class Text
        ''' <summary>
        ''' The horizontal justification, written as group 72.
        ''' </summary>
        Public Enum acAlignment
            acAlignmentLeft = 0
            acAlignmentCenter = 1
            acAlignmentRight = 2
            acAlignmentAligned = 3
            acAlignmentMiddle = 4
            acAlignmentFit = 5
        End Enum

        Public TextString As String = ""
        Public InsertPt() As Double
        Public Height As Double = 0
        Public Width As Double = 0
        Public Angle As Double = 0
        Public Alignment As acAlignment = acAlignment.acAlignmentLeft
        Public TextStyle As String = "Standard"
    End Class
End Namespace
