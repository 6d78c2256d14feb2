' Declares the designer half of the form: its grid columns, buttons, menu items and debug text
' box, plus the state the rest of the form shares, such as view scale and offsets, drag and mode
' flags, point lists, string-keyed value tables, extent bounds and an undo stack. The constructor
' only calls InitializeComponent, and VB runs every field initializer before that call. Dispose
' frees the component container before handing off to the base form.
Imports System.Net.Http
Imports System.Text.Json
Imports Newtonsoft.Json.Linq
Imports System.Security.Cryptography

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Xkoord As DataGridViewTextBoxColumn
    Friend WithEvents YKoord As DataGridViewTextBoxColumn
    Friend WithEvents TabiZeminKotu As DataGridViewTextBoxColumn
    Friend WithEvents TesviyeKotu As DataGridViewTextBoxColumn

    Friend WithEvents txt_DEBUGER As TextBox

    Friend WithEvents btn_3dGoster As Button
    Friend WithEvents GuncellemeKontrolüYapToolStripMenuItem As ToolStripMenuItem

    Friend WithEvents Btn_CIKIS As Button

    Friend WithEvents HataBildirToolStripMenuItem1 As ToolStripMenuItem

    Friend WithEvents AcilistaGuncellemeAyarToolStripMenuItem As ToolStripMenuItem

    Private Domain As String = System.Windows.Forms.SystemInformation.UserDomainName
    Private OTOMATIKGUNCELLEMEKONTROLU As String = "YAPMA"
    ''' <summary>
    ''' Built from a raw tick count, so the value is a fixed instant that does not depend on the
    ''' local clock or culture; a class-level Dim makes the field Private.
    ''' </summary>
    Dim expirationDate As New DateTime(639000576000000000L)

    Private ONLINESURUM As String
    Private entities As List(Of DXEntity)
    ''' <summary>
    ''' With offsetX and offsetY this forms the view transform; starting at 1 and 0 means world and
    ''' screen coordinates coincide until something changes them.
    ''' </summary>
    Private scaleFactor As Double = 1.0
    Private offsetX As Double = 0.0
    Private offsetY As Double = 0.0
    Private isDragging As Boolean = False
    Private lastMousePos As Point
    Private noktaBilgileri As New List(Of NoktaBilgisi)
    Private arsaNoktalari As New List(Of PointF)
    Private binaNoktalari As New List(Of PointF)
    Private tabiiZeminKotlari As New Dictionary(Of String, Double)
    Private tesviyeKotlari As New Dictionary(Of String, Double)
    Private isArsaMode As Boolean = False
    Private isBinaMode As Boolean = False
    Private isNoktaEklemeModu As Boolean = False
    ''' <summary>
    ''' Minus one serves as the no-selection value because real list indexes start at zero; the
    ''' empty type string plays the same role.
    ''' </summary>
    Private seciliNoktaIndex As Integer = -1
    Private seciliNoktaTipi As String = ""
    ''' <summary>
    ''' SortedDictionary enumerates blocks in ascending key order, so loops over them see a
    ''' name-sorted sequence rather than insertion order.
    ''' </summary>
    Private binaBloklari As New SortedDictionary(Of String, List(Of PointF))
    Private dxfScale As Double = 200
    Private mevcutBinaBlokAdi As String = ""
    Private snapTolerance As Integer = 10
    Private currentSnapPoint As PointF? = Nothing
    Private snapPoints As New List(Of PointF)
    ''' <summary>
    ''' Minimums start at Double.MaxValue and maximums at Double.MinValue, the most negative double,
    ''' so the first coordinate compared replaces all four bounds.
    ''' </summary>
    Private dxfMinX As Double = Double.MaxValue
    Private dxfMinY As Double = Double.MaxValue
    Private dxfMaxX As Double = Double.MinValue
    Private dxfMaxY As Double = Double.MinValue
    Private blokTemelAltKotlari As New Dictionary(Of String, Double)
    Private blokAlanlari As New Dictionary(Of String, Double)
    Private dxfBirim As String = "m"
    Private birimCevrimKatsayisi As Double = 1.0
    Private mevcutProjeDosyasi As String = String.Empty
    Private projeDosyaUzantisi As String = ".hproje"
    Private dxfData As DXFData
    Private isTasiMode As Boolean = False
    Private tasinanNesneTipi As String = ""
    Private tasinanBlokAdi As String = ""
    Private tasinanNokta As PointF
    Private orijinalNokta As PointF
    Private tasinanBaslangicNoktasi As New PointF
    Private blokTextPositions As New Dictionary(Of String, PointF)
    Private tasinanBaslangicScreenNoktasi As New PointF
    Private blokTextWorldPositions As New Dictionary(Of String, PointF)

    Private gectimi As Boolean = False
    Private tabloDolduruluyor As Boolean = False
    ''' <summary>
    ''' Each entry records the operation kind, type string, point, index, new and previous point
    ''' data and previous value pair, enough to reverse one step; entries return last-in, first-out.
    ''' </summary>
    Private noktaGecmisi As Stack(Of (islemTipi As IslemTipi, tip As String, nokta As PointF, index As Integer, noktaVerisi As NoktaBilgisi, noktaVerisiEski As NoktaBilgisi, eskiKotlar As (TabiiZeminKotu As Double, TesviyeKotu As Double)))

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures MyBase.Dispose runs even if disposing the container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
