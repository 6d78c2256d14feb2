Public Class DXFColors
    ' AutoCAD Color Index to RGB mapping
    Public Shared Function GetColorFromIndex(ByVal colorIndex As Integer) As Color
        Select Case colorIndex
            Case 1 : Return Color.Red
            Case 2 : Return Color.Yellow
            Case 3 : Return Color.Green
            Case 4 : Return Color.Cyan
            Case 5 : Return Color.Blue
            Case 6 : Return Color.Magenta
            Case 7 : Return Color.White
            Case 8 : Return Color.Gray
            Case 9 : Return Color.LightGray
            Case 10 To 39 ' Tonlar
                ' 10-39 arası siyaha yakın tonlar (Gri/Siyah skala)
                Dim intensity As Integer = 255 - ((colorIndex - 10) * 7)
                ' Each step darkens by 7 from 255, so index 10 gives 255 and 39 gives 52; the
                ' clamp keeps the value in 0..255 if the range is widened.
                intensity = Math.Max(0, Math.Min(255, intensity))
                Return Color.FromArgb(intensity, intensity, intensity)
            Case 40 To 249 ' Diğer renkler
                ' Orta seviye renkler için basit bir gradyan
                Return GetRGBColor(colorIndex)
            ' Index 0, indexes above 249 and negative indexes all come out black.
            Case Else
                Return Color.Black ' Varsayılan
        End Select
    End Function

    ''' <summary>
    ''' Multiplying and taking Mod 256 keeps each channel in 0..255; for example, index 40 gives
    ''' (200, 104, 8).
    ''' </summary>
    Private Shared Function GetRGBColor(ByVal colorIndex As Integer) As Color
        ' 40-249 arası renkler için basit bir hesaplama
        Dim r As Integer = (colorIndex * 37) Mod 256
        Dim g As Integer = (colorIndex * 73) Mod 256
        Dim b As Integer = (colorIndex * 109) Mod 256
        Return Color.FromArgb(r, g, b)
    End Function

End Class
