''' <summary>
''' Fills the product name and version labels from the running assembly's information when the
''' dialog loads.
''' </summary>
Public Class FormAbout

    ''' <summary>アセンブリから名前とバージョンを取得して表示</summary>
    Private Sub FormAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LabelProductName.Text = My.Application.Info.ProductName
        LabelVersion.Text = "バージョン " & My.Application.Info.Version.ToString()
    End Sub

End Class
