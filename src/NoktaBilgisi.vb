''' <summary>
''' Holds one point's name, number, coordinates and related values as plain settable properties,
''' defaulting to empty strings and zeros.
''' </summary>
Public Class NoktaBilgisi
    Public Property NoktaAdi As String = ""
    Public Property NoktaNo As Integer = 0
    Public Property X As Double = 0.0
    Public Property Y As Double = 0.0
    Public Property TabiiZeminKotu As Double = 0.0
    Public Property TesviyeKotu As Double = 0.0
    Public Property NoktaTipi As String = ""
    Public Property BlokAdi As String = ""
End Class
