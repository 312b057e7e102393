'The proxy that WebFileDownloader goes through; an empty address means none. Kept in My.Settings.
Class ProxySettings

    Public Sub New()
        InitializeComponent()
        AddressBox.Text = My.Settings.ProxyAddress
        PortBox.Text = My.Settings.ProxyPort
        UserNameBox.Text = My.Settings.ProxyUserName
        ProxyPasswordBox.Password = My.Settings.ProxyPassword
    End Sub

    Private Sub OKButton_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles OKButton.Click
        My.Settings.ProxyAddress = AddressBox.Text
        ' Val reads the leading number of the text and gives 0 when there is none: "8080x" gives
        ' 8080, and "" gives 0.
        My.Settings.ProxyPort = Val(PortBox.Text)
        My.Settings.ProxyUserName = UserNameBox.Text
        My.Settings.ProxyPassword = ProxyPasswordBox.Password
        ' Saving keeps the values for later requests, and setting DialogResult to True closes the
        ' window.
        My.Settings.Save()
        DialogResult = True
    End Sub
End Class
