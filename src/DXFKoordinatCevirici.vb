Imports System.Drawing

Public Class DXFKoordinatCevirici

    ''' <summary>
    ''' DXF gerçek dünya koordinatını panel ekran koordinatına çevirir.
    ''' En-boy oranı korunur ve kenarlarda %5 boşluk bırakılır.
    ''' </summary>
    ''' <param name="gercekX">DXF gerçek X koordinatı</param>
    ''' <param name="gercekY">DXF gerçek Y koordinatı</param>
    ''' <param name="panelGenislik">Panel genişliği piksel</param>
    ''' <param name="panelYukseklik">Panel yüksekliği piksel</param>
    ''' <param name="dxfMinX">DXF minimum X değeri</param>
    ''' <param name="dxfMinY">DXF minimum Y değeri</param>
    ''' <param name="dxfMaxX">DXF maksimum X değeri</param>
    ''' <param name="dxfMaxY">DXF maksimum Y değeri</param>
    ''' <returns>Panel koordinatı PointF olarak</returns>
    Public Shared Function GercektenEkrana(gercekX As Double, gercekY As Double,
                                          panelGenislik As Integer, panelYukseklik As Integer,
                                          dxfMinX As Double, dxfMinY As Double,
                                          dxfMaxX As Double, dxfMaxY As Double) As PointF

        ' dxfMaxX must exceed dxfMinX and dxfMaxY must exceed dxfMinY. Equal values divide by zero
        ' and give infinite or NaN coordinates.
        Dim xOran As Double = panelGenislik / (dxfMaxX - dxfMinX)
        Dim yOran As Double = panelYukseklik / (dxfMaxY - dxfMinY)
        ' One ratio for both axes keeps the aspect ratio. The 0.9 leaves 10% of the tighter axis
        ' for margins. Example: an 800x600 panel with 200x100 extents gives min(4, 6) * 0.9 = 3.6.
        Dim oran As Double = Math.Min(xOran, yOran) * 0.9

        ' Pixel koordinatına çevir
        Dim ekranX As Single = CSng((gercekX - dxfMinX) * oran)
        ' The panel's Y grows downward, so Y is inverted: the largest real Y is at the top.
        Dim ekranY As Single = CSng((dxfMaxY - gercekY) * oran)

        ' Kenar boşluğu ekle
        ekranX += CSng(panelGenislik * 0.05)
        ' Adding 5% of each panel side shifts the drawing. Any spare room on the looser axis ends
        ' up right or below, not centred.
        ekranY += CSng(panelYukseklik * 0.05)

        Return New PointF(ekranX, ekranY)

    End Function
End Class
