''' <summary>
''' Dialog that collects a theme name, stripping the characters Windows forbids in file names as the
''' user types; Cancel closes with a Cancel result, and OK closes only when the name is non-empty.
''' </summary>
Public Class frmThemeName

    Private Sub frmThemeName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub txtThemeName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtThemeName.TextChanged
        Dim strNotAllowedChars As String = "\/:*?""<>|"

        For Each c As Char In strNotAllowedChars.ToCharArray
            If txtThemeName.Text.Contains(c) Then
                ' Assigning Text raises TextChanged again, but that nested pass finds nothing left
                ' to strip, so it stops.
                txtThemeName.Text = txtThemeName.Text.Replace(c, "")
            End If
        Next
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' An empty name leaves DialogResult unset and the dialog open, but a name of only spaces
        ' is accepted.
        If Not txtThemeName.Text = "" Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
