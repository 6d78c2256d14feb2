''' <summary>
''' Holds the parsed lines, circles and polylines in lists that the constructor creates empty,
''' alongside separate X/Y extent values.
''' </summary>
Public Class DXFData
    Public Property Lines As List(Of DXLine)
    Public Property Circles As List(Of DXCircle)
    Public Property Polylines As List(Of DXPolyline)
    Public Property MinX As Double
    Public Property MaxX As Double
    Public Property MinY As Double
    Public Property MaxY As Double

    Public Sub New()
        Lines = New List(Of DXLine)
        Circles = New List(Of DXCircle)
        Polylines = New List(Of DXPolyline)
    End Sub
End Class
