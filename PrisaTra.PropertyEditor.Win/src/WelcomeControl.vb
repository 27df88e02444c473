Public Class WelcomeControl

    ''' <summary>
    ''' Each instance opens the support page as soon as it is built.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        WebBrowser1.Url = New Uri("http://support.vendor.example/")
        WebBrowser1.Navigate(New Uri("http://support.vendor.example/"))

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

    End Sub
End Class
