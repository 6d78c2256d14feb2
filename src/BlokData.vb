''' <summary>
''' X and Y coordinates are kept in parallel lists. Index i of both lists forms one point, so they
''' must always grow and shrink together; NoktalariGetir walks NoktaX's count and reads NoktaY at
''' the same index.
''' </summary>
Public Class BlokData
    ''' <summary>
    ''' Blok adı
    ''' </summary>
    Public Property BlokAdi As String

    ''' <summary>
    ''' Blok noktaları (X koordinatları)
    ''' </summary>
    Public Property NoktaX As List(Of Single)

    ''' <summary>
    ''' Blok noktaları (Y koordinatları)
    ''' </summary>
    Public Property NoktaY As List(Of Single)

    ''' <summary>
    ''' Blok temel alt kotu (metre cinsinden)
    ''' </summary>
    Public Property TemelAltKotu As Double

    ''' <summary>
    ''' Bina içi dolgu alanı (metrekare cinsinden)
    ''' </summary>
    Public Property BinaIciDolguAlani As Double

    ''' <summary>
    ''' Bina içi dolgu yüksekliği (metre cinsinden)
    ''' </summary>
    Public Property BinaIciDolguYuksekligi As Double

    ''' <summary>
    ''' Yeni bir BlokData oluşturur
    ''' </summary>
    Public Sub New()
        NoktaX = New List(Of Single)()
        NoktaY = New List(Of Single)()
        TemelAltKotu = 0.0
        BinaIciDolguAlani = 0.0
        BinaIciDolguYuksekligi = 0.0
    End Sub

    ''' <summary>
    ''' Belirtilen adı ve noktalarla yeni bir BlokData oluşturur
    ''' </summary>
    Public Sub New(adi As String, noktalar As List(Of PointF))
        ' noktalar must not be Nothing. PointF is a structure, so its values are copied and later
        ' changes to the caller's list do not reach this block.
        BlokAdi = adi
        NoktaX = New List(Of Single)()
        NoktaY = New List(Of Single)()

        For Each nokta In noktalar
            NoktaX.Add(nokta.X)
            NoktaY.Add(nokta.Y)
        Next

        TemelAltKotu = 0.0
        BinaIciDolguAlani = 0.0
        BinaIciDolguYuksekligi = 0.0
    End Sub

    ''' <summary>
    ''' Noktaları PointF listesi olarak döndürür
    ''' </summary>
    Public Function NoktalariGetir() As List(Of PointF)
        Dim sonuc As New List(Of PointF)()

        For i As Integer = 0 To NoktaX.Count - 1
            sonuc.Add(New PointF(NoktaX(i), NoktaY(i)))
        Next

        Return sonuc
    End Function

    ''' <summary>
    ''' Bina içi dolgu hacmini hesaplar (metreküp cinsinden)
    ''' </summary>
    Public ReadOnly Property BinaIciDolguHacmi As Double
        Get
            ' Uses the separately entered fill area, not BlokAlani; for example 120 m² × 0.5 m
            ' gives 60 m³.
            Return BinaIciDolguAlani * BinaIciDolguYuksekligi
        End Get
    End Property

    ''' <summary>
    ''' Blok alanını hesaplar (metrekare cinsinden)
    ''' </summary>
    Public ReadOnly Property BlokAlani As Double
        Get
            ' Shoelace formülü ile çokgen alanını hesapla
            Dim noktalar As List(Of PointF) = NoktalariGetir()

            If noktalar.Count < 3 Then
                Return 0.0
            End If

            Return CalculatePolygonArea(noktalar)
        End Get
    End Property

    ''' <summary>
    ''' Çokgen alanını hesaplar (Shoelace formülü)
    ''' </summary>
    Private Shared Function CalculatePolygonArea(noktalar As List(Of PointF)) As Double
        If noktalar.Count < 3 Then
            Return 0
        End If

        Dim alan As Double = 0
        ' j starts at the last point so the first term closes the edge from the last point back to
        ' the first.
        Dim j As Integer = noktalar.Count - 1

        For i As Integer = 0 To noktalar.Count - 1
            alan += (noktalar(j).X * noktalar(i).Y) - (noktalar(j).Y * noktalar(i).X)
            j = i
        Next

        ' Abs gives the same result for clockwise and counterclockwise order; the rectangle
        ' (0,0),(4,0),(4,3),(0,3) sums to 24, giving 12.
        Return Math.Abs(alan / 2.0)
    End Function
End Class

''' <summary>
''' Hafriyat hesaplaması için blok kot bilgileri
''' </summary>
Public Class BlokKotData
    ''' <summary>
    ''' Blok adı
    ''' </summary>
    Public Property BlokAdi As String

    ''' <summary>
    ''' Blok temel alt kotu (metre cinsinden)
    ''' </summary>
    Public Property TemelAltKotu As Double

    ''' <summary>
    ''' Yeni bir BlokKotData oluşturur
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Belirtilen adı ve kotu ile yeni bir BlokKotData oluşturur
    ''' </summary>
    Public Sub New(adi As String, kot As Double)
        BlokAdi = adi
        TemelAltKotu = kot
    End Sub
End Class
