Imports System.IO

Public Class ProjeBilgileri
    ''' <summary>
    ''' Each line of the embedded ilceler.txt is "İl=İlçe1,İlçe2,...", provinces in plate order.
    ''' </summary>
    Private ReadOnly ilceler As New Dictionary(Of String, String())

    Public Sub New()
        InitializeComponent()
        ' A wrong resource name makes GetManifestResourceStream return Nothing, and the
        ' StreamReader constructor then throws, so the form cannot open.
        Using okuyucu As New StreamReader(GetType(ProjeBilgileri).Assembly.GetManifestResourceStream("HafriyatHesap.ilceler.txt"))
            While Not okuyucu.EndOfStream
                Dim parcalar = okuyucu.ReadLine().Split("="c)
                ' Lines without exactly one "=" are skipped, and a repeated province name keeps
                ' the districts from its last line.
                If parcalar.Length = 2 Then ilceler(parcalar(0)) = parcalar(1).Split(","c)
            End While
        End Using
        cmbIl.Items.AddRange(ilceler.Keys.ToArray())
    End Sub

    Private Sub cmbIl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbIl.SelectedIndexChanged
        cmbIlce.Items.Clear()
        ' Clearing first drops the previous province's districts; when the selection is cleared,
        ' SelectedItem is Nothing and the list stays empty.
        If cmbIl.SelectedItem IsNot Nothing Then cmbIlce.Items.AddRange(ilceler(cmbIl.SelectedItem.ToString()))
    End Sub

    Private Sub BtnTAMAM_Click(sender As Object, e As EventArgs) Handles BtnTAMAM.Click
        Me.Close()
    End Sub

End Class
