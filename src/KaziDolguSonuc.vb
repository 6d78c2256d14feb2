' Holds one cut-and-fill result and turns it into a text report. Hesapla creates it, fills the
' area, volume and per-block properties, and replaces the three dictionaries with its own.
' ToString only reads these properties, so it can be called at any time. The constructor's empty
' dictionaries give the report valid, empty tables before Hesapla has filled them.
Imports System.Text

Public Class KaziDolguSonuc
    Public Property ToplamKazi As Double
    Public Property ToplamDolgu As Double
    Public Property NetKaziDolgu As Double
    
    Public Property ArsaAlani As Double
    Public Property ToplamBinaAlani As Double
    Public Property BinaAlanlari As Dictionary(Of String, Double)
    Public Property BlokKaziMiktarlari As Dictionary(Of String, Double)
    Public Property BlokDolguMiktarlari As Dictionary(Of String, Double)
    
    Public Property KullanilanOlcek As Double
    Public Property ArsaKaziHacmi As Double
    Public Property ArsaDolguHacmi As Double
    Public Property ToplamBinaKaziHacmi As Double
    Public Property ToplamBinaDolguHacmi As Double
    
    Public Property DebugBilgisi As String
    
    Public Sub New()
        BinaAlanlari = New Dictionary(Of String, Double)
        BlokKaziMiktarlari = New Dictionary(Of String, Double)
        BlokDolguMiktarlari = New Dictionary(Of String, Double)
    End Sub
    
    ''' <summary>
    ''' Sonuçları metin formatında döndürür.
    ''' </summary>
    Public Overrides Function ToString() As String
        Dim sb As New StringBuilder()
        
        sb.AppendLine("=== KAZI DOLGU HESAP SONUÇLARI (TIN YÖNTEMİ) ===")
        sb.AppendLine()
        sb.AppendLine($"Toplam Kazı: {ToplamKazi:F2} m³")
        sb.AppendLine($"Toplam Dolgu: {ToplamDolgu:F2} m³")
        sb.AppendLine($"Net Kazı/Dolgu: {NetKaziDolgu:F2} m³")
        sb.AppendLine()
        sb.AppendLine($"Arsa Alanı: {ArsaAlani:F2} m²")
        ' Garden area is recomputed here without a lower bound, whereas BahceHacimHesapla clamps
        ' it at zero; with a parcel of 500 m² and buildings of 600 m², this prints -100.00 while
        ' the garden volumes used 0.
        sb.AppendLine($"Bahçe Alanı: {(ArsaAlani - ToplamBinaAlani):F2} m²")
        sb.AppendLine($"Bahçe Kazı: {ArsaKaziHacmi:F2} m³")
        sb.AppendLine($"Bahçe Dolgu: {ArsaDolguHacmi:F2} m³")
        sb.AppendLine()
        sb.AppendLine($"Toplam Bina Alanı: {ToplamBinaAlani:F2} m²")
        sb.AppendLine($"Toplam Bina Kazı: {ToplamBinaKaziHacmi:F2} m³")
        sb.AppendLine($"Toplam Bina Dolgu: {ToplamBinaDolguHacmi:F2} m³")
        sb.AppendLine()
        
        If BinaAlanlari IsNot Nothing AndAlso BinaAlanlari.Count > 0 Then
            sb.AppendLine("BİNA BLOK ALANLARI:")
            For Each kvp In BinaAlanlari
                sb.AppendLine($"  {kvp.Key}: {kvp.Value:F2} m²")
            Next
            sb.AppendLine()
        End If
        
        If BlokKaziMiktarlari IsNot Nothing AndAlso BlokKaziMiktarlari.Count > 0 Then
            sb.AppendLine("BLOK BAZLI KAZI/DOLGU MİKTARLARI:")
            For Each kvp In BlokKaziMiktarlari
                ' Rows follow the keys of the cut dictionary, and the fill for the same block is
                ' looked up by key; a missing key shows as 0. Hesapla writes both dictionaries for
                ' every block, so their keys match.
                Dim dolgu As Double = If(BlokDolguMiktarlari IsNot Nothing AndAlso BlokDolguMiktarlari.ContainsKey(kvp.Key), BlokDolguMiktarlari(kvp.Key), 0)
                sb.AppendLine($"  {kvp.Key}: Kazı={kvp.Value:F2} m³, Dolgu={dolgu:F2} m³")
            Next
            sb.AppendLine()
        End If
        
        ' A scale of 250 prints as "1/250".
        sb.AppendLine($"Kullanılan Ölçek: 1/{KullanilanOlcek}")
        sb.AppendLine()
        sb.AppendLine("HESAPLAMA YÖNTEMİ: TIN (Triangular Irregular Network)")
        sb.AppendLine("- Yüzey üçgenleme ile hacim hesabı (ortalama üçgen kot farkı * üçgen alanı)")
        sb.AppendLine("- Nokta bazlı hesaplama")
        
        ' After Hesapla this holds the area summary, or the error text appended by its catch
        ' block; it is printed only when it is not blank.
        If Not String.IsNullOrWhiteSpace(DebugBilgisi) Then
            sb.AppendLine()
            sb.AppendLine(DebugBilgisi)
        End If
        
        Return sb.ToString()
    End Function
End Class
