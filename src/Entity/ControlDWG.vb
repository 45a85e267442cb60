Namespace Global.Entity
    ''' <summary>
    ''' The settings of one drawing: colours, fonts, text and arrow sizes, the dimension styles'
    ''' scale factors, the drawing scale and the file to write. Every value has a default, so a new
    ''' ControlDWG with only DxfFile set writes a valid drawing.
    ''' </summary>
    Public Class ControlDWG
        ''' <summary>
        ''' The unit that one real length is given in; AddDxf turns dimension lengths into it.
        ''' </summary>
        Public Enum DrawingUnit
            Meter
            Centimeter
            Millimeter
        End Enum

        ''' <summary>
        ''' Colour numbers of the layers and the font files of the text styles.
        ''' </summary>
        Public SysData As New SystemData
        Public DimTextH As Double = 2.5 '标注文字高度
        Public HzTextH As Double = 3.5 '汉字高度
        Public TextWidth As Double = 0.8 '宽度比例
        ''' <summary>
        ''' "" draws solid arrows; otherwise one of the names that Files.AddArrowBlock knows.
        ''' </summary>
        Public ArrowBlock As String = ""
        Public ArrowSize As Double = 2.5
        Public DecimalNum As Integer = 0
        Public DimStyle As String = "ISO-25"
        Public DimOffset As Double = 0.625 '$DIMEXO
        Public DimExtend As Double = 1.25 '$DIMEXE, $DIMDLE
        ''' <summary>
        ''' Drawing units per real unit: ChangeCoordinates multiplies by it.
        ''' </summary>
        Public ScaleK As Double = 1
        Public DxfFile As String = ""
        Public Unit As DrawingUnit = DrawingUnit.Millimeter
        ''' <summary>
        ''' Extra text styles; each one is written as a STYLE record.
        ''' </summary>
        Public BlockFontStyle() As TextFontStyle
        ' Group 144 of the DIMSTYLE records
        Public PlaneScaleFactor As Double = 1
        Public LongScaleFactor As Double = 1
        Public SectionScaleFactor As Double = 1
        Public DetailScaleFactor1 As Double = 1
        Public DetailScaleFactor2 As Double = 1
        Public LateralScaleFactor As Double = 1
        Public OverAllScaleFactor As Double = 1

        ''' <summary>
        ''' Returns a copy of the line in drawing units: its coordinates multiplied by ScaleK.
        ''' </summary>
        Public Function ChangeCoordinates(ByVal Line1 As Line) As Line
            If Line1 Is Nothing Then Return Nothing
            Return New Line With {.Pt1 = Scaled(Line1.Pt1), .Pt2 = Scaled(Line1.Pt2), .Layer = Line1.Layer,
                                  .LineType = Line1.LineType, .LineTypeScale = Line1.LineTypeScale}
        End Function

        Private Function Scaled(ByVal Pt() As Double) As Double()
            If Pt Is Nothing Then Return Nothing
            Return Pt.Select(Function(V) V * ScaleK).ToArray
        End Function
    End Class

    Public Class SystemData
        Public Data As New SystemDataValues
    End Class

    ''' <summary>
    ''' AutoCAD colour numbers (group 62) of the layers, and the font files (groups 3 and 4) of
    ''' the text styles.
    ''' </summary>
    Public Class SystemDataValues
        Public WideLineIndex As Integer = 4
        Public ThinLineIndex As Integer = 2
        Public CenterLineIndex As Integer = 1
        Public DashedLineIndex As Integer = 6
        Public TextIndex As Integer = 3
        Public DimIndex As Integer = 3
        Public HatchIndex As Integer = 8
        Public ThinestLineIndex As Integer = 9
        Public FontFileIndex As String = "txt.shx"
        Public BigFontIndex As String = "gbcbig.shx"
    End Class

    ''' <summary>
    ''' One text style that Files.TableText adds to the STYLE table.
    ''' </summary>
    Public Class TextFontStyle
        Public StyleName As String = ""
        Public TextH As Double = 0
        Public Width As Double = 0.8
        Public FontFile As String = "txt.shx"
        Public BigFontFile As String = ""
    End Class
End Namespace
