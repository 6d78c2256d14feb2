Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Tam metni modül meta verisinin bilgilerinden ayarlayın.
        Dim applicationTitle As String
        ' An empty Title falls back to the assembly name without its extension, so the caption
        ' always names the program.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("Hakkında {0}", applicationTitle)
        ' Tüm etiket metnini modül meta verisinin bilgilerinden ayarlayın.
        Me.LabelProductName.Text = "Ürün Adı: " & My.Application.Info.ProductName
        Me.LabelVersion.Text = "Sürüm Notu: " & String.Format("Sürüm {0}", My.Application.Info.Version.ToString)
        ' The year comes from the clock when the box is shown, not from the assembly metadata.
        Me.LabelCopyright.Text = "Copyright (c): " & My.Application.Info.Copyright & " " & Now.Year
        Me.LabelCompanyName.Text = "Yazılımcı Firma : " & My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
