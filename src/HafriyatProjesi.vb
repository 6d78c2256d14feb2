' Holds one project's saved state as public settable properties, which System.Text.Json writes to
' and reads from JSON; the parameterless constructor supplies defaults that stored values then
' replace.
Imports System.Text.Json.Serialization
Imports HafriyatHesap.DXFData

<Serializable()> _
Public Class HafriyatProjesi
    Public Property ProjeAdi As String
    Public Property KayitTarihi As DateTime
    Public Property NoktaBilgileri As List(Of NoktaBilgisi)
    Public Property DxfBirim As String
    Public Property Olcek As String
    Public Property MevcutBinaBlokAdi As String

    ''' <summary>
    ''' List properties are initialized inline so both a new project and JSON lacking them start
    ''' with empty lists rather than Nothing.
    ''' </summary>
    Public Property ArsaNoktaX As List(Of Double) = New List(Of Double)()
    Public Property ArsaNoktaY As List(Of Double) = New List(Of Double)()
    Public Property BinaBloklari As List(Of BlokData) = New List(Of BlokData)()
    Public Property BlokTemelAltKotlari As List(Of BlokKotData) = New List(Of BlokKotData)()
    Public Property DXFData As DXFData
    Public Property BlokTextPositionsX As List(Of Single) = New List(Of Single)()
    Public Property BlokTextPositionsY As List(Of Single) = New List(Of Single)()
    Public Property BlokTextPositionsKeys As List(Of String) = New List(Of String)()

    Public Property Il As String
    Public Property Ilce As String
    Public Property Mahalle As String
    Public Property PaftaNo As String
    Public Property AdaNo As String
    Public Property ParselNo As String
    Public Property MalSahibi As String
    Public Property Mimar As String
    Public Property InsaatMuhendisi As String

    Public Property HaritaMuhendisi As String

    Public Sub New()
        Me.ProjeAdi = "Yeni Proje"
        ' Local time at construction; a loaded file's stored date overwrites it.
        Me.KayitTarihi = DateTime.Now
        Me.NoktaBilgileri = New List(Of NoktaBilgisi)()
        Me.DxfBirim = "m"
        ' Scale is kept as text, defaulting to "200".
        Me.Olcek = "200"
        Me.MevcutBinaBlokAdi = "A Blok"
    End Sub
End Class
