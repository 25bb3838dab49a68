''' <summary>
''' Shows the about dialog: loading sets the window icon and a title made of the product name and
''' Application.ProductVersion, and each link label passes a fixed web or mail address to OpenSite.
''' </summary>
Public Class frmAbout
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.MelraTix
        Me.Text = "StartMenuEx " & Application.ProductVersion
    End Sub

    Private Sub llMelraTixSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llMelraTixSite.LinkClicked
        OpenSite("http://www.vendor-home.example")
    End Sub

    Private Sub llSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llSupport.LinkClicked
        OpenSite("mailto:support@vendor-home.example")
    End Sub

    Private Sub llStartMenuExForums_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llStartMenuExForums.LinkClicked
        OpenSite("http://forums.vendor-home.example")
    End Sub

    Private Sub llStartMenuExSite_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llStartMenuExSite.LinkClicked
        OpenSite("http://www.product-home.example")
    End Sub

    ''' <summary>
    ''' Process.Start hands the URL or mailto string to the shell, which opens the registered
    ''' browser or mail client. Any exception from that launch is caught and dropped, so the click
    ''' then does nothing.
    ''' </summary>
    Private Sub OpenSite(ByVal url As String)
        Try
            Process.Start(url)
        Catch ex As Exception
        End Try
    End Sub
End Class
