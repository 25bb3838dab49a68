''' <summary>
''' Performs a case-insensitive find and replace on a RichTextBox supplied by the caller. FindNext
''' searches forward and wraps around, and it records success in blnFound. Replace overwrites the
''' selection only after a successful find, then searches again.
''' </summary>
Public Class frmFindandReplace
    Private rtbTarget As RichTextBox
    Private blnFound As Boolean = False

    Public Sub New(ByVal RichTextBox As RichTextBox)
        InitializeComponent()
        rtbTarget = RichTextBox
    End Sub

    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        FindNext()
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Replace()
    End Sub

    Private Sub FindNext()
        ' The search starts past the current selection, so the selected match is skipped. For
        ' example, with "ab" selected at 3, the search begins at 5.
        Dim index As Integer = rtbTarget.Text.IndexOf(txtFind.Text, rtbTarget.SelectionStart + rtbTarget.SelectionLength, StringComparison.OrdinalIgnoreCase)

        If index = -1 Then
            index = rtbTarget.Text.IndexOf(txtFind.Text, StringComparison.OrdinalIgnoreCase)
        End If

        If index = -1 Then
            MessageBox.Show("Not Found")
            blnFound = False
        Else
            rtbTarget.Select(index, txtFind.Text.Length)
            rtbTarget.ScrollToCaret()
            blnFound = True
        End If
    End Sub

    Private Sub Replace()
        If blnFound = True Then
            rtbTarget.SelectedText = txtReplace.Text
            FindNext()
        End If
    End Sub
End Class
