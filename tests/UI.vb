Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Runs every UI test on one STA thread, as the program runs on one, and answers the modal dialogs
''' that the program opens there, one queued answer per dialog, in the order they appear.
''' </summary>
Public Module UI
    Private ReadOnly isler As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private ReadOnly yanitlar As New Queue(Of Action(Of Form))
    Private sonYanitlanan As Form
    ''' <summary>The stand-in servers, on a free local port, with 9999.0 as the newest version.</summary>
    Public ReadOnly Sunucu As HafriyatSunucu.Sunucu = SunucuBaslat("9999.0")
    ''' <summary>Title and text of every dialog that opened during the current test.</summary>
    Public ReadOnly Diyaloglar As New List(Of String)

    Sub New()
        Environment.SetEnvironmentVariable("HAFRIYAT_FIREBASE_URL", Sunucu.Adres & "firebase/")
        Environment.SetEnvironmentVariable("HAFRIYAT_HATA_URL", Sunucu.Adres & "hata")
        Environment.SetEnvironmentVariable("HAFRIYAT_GUNCELLEME_URL", Sunucu.Adres & "guncelleme")
        Dim t As New Thread(Sub()
                                Dim zamanlayici As New System.Windows.Forms.Timer With {.Interval = 50}
                                AddHandler zamanlayici.Tick, AddressOf Yanitla
                                zamanlayici.Start()
                                For Each is_ In isler.GetConsumingEnumerable()
                                    is_()
                                Next
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Function SunucuBaslat(enYeniSurum As String) As HafriyatSunucu.Sunucu
        Dim bos As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        bos.Start()
        Dim port = CType(bos.LocalEndpoint, Net.IPEndPoint).Port
        bos.Stop()
        Dim s As New HafriyatSunucu.Sunucu(port, enYeniSurum)
        s.Baslat()
        Return s
    End Function

    ''' <summary>
    ''' Runs the body on the UI thread, answering the dialogs it opens with the given answers. A
    ''' dialog with no answer left is cancelled; every answer must be used.
    ''' </summary>
    Public Sub Calistir(govde As Action, ParamArray cevaplar As Action(Of Form)())
        Dim hata As Exception = Nothing
        Using bitti As New ManualResetEventSlim()
            isler.Add(Sub()
                          yanitlar.Clear()
                          Diyaloglar.Clear()
                          For Each c In cevaplar
                              yanitlar.Enqueue(c)
                          Next
                          Try
                              govde()
                              Bekle(Function() yanitlar.Count = 0, 5000)
                          Catch ex As Exception
                              hata = ex
                          Finally
                              bitti.Set()
                          End Try
                      End Sub)
            bitti.Wait()
        End Using
        If hata IsNot Nothing Then Throw New Exception(hata.Message & vbLf & "Diyaloglar: " & String.Join(" | ", Diyaloglar), hata)
        Assert.True(yanitlar.Count = 0, "Beklenen diyalog açılmadı: " & String.Join(" | ", Diyaloglar))
    End Sub

    ''' <summary>Pumps messages until the condition holds or the time runs out.</summary>
    Public Function Bekle(kosul As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim son = DateTime.Now.AddMilliseconds(ms)
        While Not kosul() AndAlso DateTime.Now < son
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return kosul()
    End Function

    Private Sub Yanitla(sender As Object, e As EventArgs)
        Dim acik = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If acik Is Nothing Then Return
        ' A dialog is not answered twice in a row; one that stays open after its answer (a refused
        ' value) is answered again after the message that refused it.
        If acik Is sonYanitlanan Then Return
        sonYanitlanan = acik
        Dim metin = acik.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        Diyaloglar.Add(acik.Text & ": " & If(metin Is Nothing, "", CStr(metin.GetValue(acik))))
        If yanitlar.Count = 0 Then
            acik.DialogResult = DialogResult.Cancel
        Else
            ' Answered after the tick, so that a dialog the answer opens gets its own tick.
            Dim yanit = yanitlar.Dequeue()
            acik.BeginInvoke(Sub() yanit(acik))
        End If
    End Sub

    ''' <summary>Answers a message box or dialog with the given button.</summary>
    Public Function Dugme(sonuc As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = sonuc
    End Function

    ''' <summary>
    ''' Types the texts into the dialog's text boxes and file-name box, in their order, then presses
    ''' its accept button (InputBox, KotGirisForm, file dialogs).
    ''' </summary>
    Public Function Yaz(ParamArray metinler As String()) As Action(Of Form)
        Return Sub(f)
                   Dim kutular = Kontroller(f).Where(Function(c) TypeOf c Is TextBox OrElse
                       (c.GetType() Is GetType(ComboBox) AndAlso DirectCast(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)).ToList()
                   For i = 0 To metinler.Length - 1
                       kutular(i).Text = metinler(i)
                   Next
                   DirectCast(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Ticks the radio button with the given text, then presses the accept button.</summary>
    Public Function Sec(metin As String) As Action(Of Form)
        Return Sub(f)
                   Kontroller(f).OfType(Of RadioButton)().Single(Function(r) r.Text.Contains(metin)).Checked = True
                   DirectCast(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Public Function Kontroller(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(k) {k}.Concat(Kontroller(k)))
    End Function

    ''' <summary>Calls a private member of the program, as its own events would.</summary>
    Public Function Cagir(nesne As Object, ad As String, ParamArray args As Object()) As Object
        Dim m = nesne.GetType().GetMethod(ad, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Try
            Return m.Invoke(nesne, args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    Public Function Alan(nesne As Object, ad As String) As Object
        Return nesne.GetType().GetField(ad, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(nesne)
    End Function
End Module

Public Module AnaForm
    ''' <summary>Makes and shows Form1 as the program does, with no update check at its start.</summary>
    Public Function Ac() As Form1
        RegistryHelper.Kaydet("GuncellemeKontrolu", "YAPMA")
        Dim f As New Form1()
        f.Show()
        Bekle(Function() f.Text.Contains("Yeni Proje"))
        Return f
    End Function

    ''' <summary>Presses a mouse button on the plan at a drawing point, through the plan's own handlers.</summary>
    Public Sub Tikla(f As Form1, dugme As MouseButtons, x As Single, y As Single)
        Dim ekran = CType(Cagir(f, "WorldToScreen", New PointF(x, y), f.Panel_Vaziyet.Width / 2, f.Panel_Vaziyet.Height / 2), PointF)
        Dim e As New MouseEventArgs(dugme, 1, CInt(Math.Round(ekran.X)), CInt(Math.Round(ekran.Y)), 0)
        Cagir(f, "Panel_Vaziyet_MouseDown", f.Panel_Vaziyet, e)
        Cagir(f, "Panel_Vaziyet_MouseUp", f.Panel_Vaziyet, e)
    End Sub

    ''' <summary>Right-clicks the points in the current add mode.</summary>
    Public Sub NoktalarEkle(f As Form1, ParamArray noktalar As PointF())
        For Each n In noktalar
            Tikla(f, MouseButtons.Right, n.X, n.Y)
        Next
    End Sub

    ''' <summary>The answers of KotGirisForm for n points added with the same two levels.</summary>
    Public Function Kotlar(n As Integer, tzk As String, tk As String) As Action(Of Form)()
        Return Enumerable.Repeat(Yaz(tzk, tk), n).ToArray()
    End Function

    Public Function Kare(x0 As Single, y0 As Single, kenar As Single) As PointF()
        Return {New PointF(x0, y0), New PointF(x0 + kenar, y0), New PointF(x0 + kenar, y0 + kenar), New PointF(x0, y0 + kenar)}
    End Function
End Module
