''' <summary>
''' Sets the invariant culture on the calling thread until it is disposed, and then gives the
''' thread its own culture back. Numbers turned into DXF group values then always take a point
''' as the decimal separator, whatever the machine's regional settings.
''' </summary>
Friend Class InvariantNumbers
    Implements IDisposable
    Private ReadOnly Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = Culture
    End Sub
End Class
