' Checks on a background thread whether a published version string differs from the running
' version, then reports the outcome in localized message boxes. Loading the form starts a
' BackgroundWorker, and its DoWork runs CheckForUpdates. RunWorkerCompleted maps the returned enum
' value to a message and closes the form. The Cancel button requests cancellation and closes the
' form at once, and the completion handler relies on the Cancelled flag to show nothing
' afterwards.
Imports System.Net
Imports System.IO

Public Class frmCheckForUpdates
    Private Enum checkForUpdatesResult
        UpdateExists
        NoUpdateExists
        ConnectionError
    End Enum

    Private Function CheckForUpdates() As checkForUpdatesResult
        Dim versionUrl As String = "http://downloads.vendor-home.example/smx/currentVersion"

        Try
            Dim newestWebVersion As String
            Dim request As WebRequest = WebRequest.Create(versionUrl)
            Using response As WebResponse = request.GetResponse()
            Using reader As New StreamReader(response.GetResponseStream())

            newestWebVersion = reader.ReadToEnd()
            End Using
            End Using

            If newestWebVersion = Application.ProductVersion Then
                Return checkForUpdatesResult.NoUpdateExists
            Else
                Return checkForUpdatesResult.UpdateExists
            End If
        Catch ex As Exception
            Return checkForUpdatesResult.ConnectionError
        End Try
    End Function

    ''' <summary>
    ''' The WithEvents field lets the Handles clauses below attach to the worker once Load assigns
    ''' it.
    ''' </summary>
    Private WithEvents bwCheckForUpdates As System.ComponentModel.BackgroundWorker

    Private Sub frmCheckForUpdates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        bwCheckForUpdates = New System.ComponentModel.BackgroundWorker
        ' This must be set before btnCancel_Click calls CancelAsync, which otherwise throws
        ' InvalidOperationException.
        bwCheckForUpdates.WorkerSupportsCancellation = True
        bwCheckForUpdates.RunWorkerAsync()
    End Sub

    Private Sub bwCheckForUpdates_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bwCheckForUpdates.DoWork
        e.Result = CheckForUpdates()
        ' Cancel, pressed while the check ran, leaves nothing to show.
        e.Cancel = bwCheckForUpdates.CancellationPending
    End Sub

    Private Sub bwCheckForUpdates_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwCheckForUpdates.RunWorkerCompleted
        ' The dialog closed on Cancel, so a cancelled check shows no message.
        If e.Cancelled Then Return
        ' e.Result is read only after the Cancelled check, because reading it on a cancelled run
        ' throws. CInt turns the boxed enum into an integer so the cases can match it.
        Select Case CInt(e.Result)
            Case checkForUpdatesResult.UpdateExists
                If MessageBox.Show(smx.Language.Language.GetString("CHECKFORUPDATES", "ThereIsANewVersionOut"), smx.Language.Language.GetString("CHECKFORUPDATES", "NewVersionOut"), MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    Try
                        Process.Start("http://www.product-home.example")
                    Catch ex As Exception
                    End Try
                End If
            Case checkForUpdatesResult.NoUpdateExists
                MessageBox.Show(smx.Language.Language.GetString("CHECKFORUPDATES", "YouHaveTheLatestRelease"), smx.Language.Language.GetString("CHECKFORUPDATES", "NoUpdateRequired"), MessageBoxButtons.OK, MessageBoxIcon.Information)
            Case checkForUpdatesResult.ConnectionError
                MessageBox.Show(smx.Language.Language.GetString("CHECKFORUPDATES", "ErrorConnectingToDatabase"), smx.Language.Language.GetString("CHECKFORUPDATES", "ErrorConnecting"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Select
        ' Each reported outcome ends the dialog, so one form serves exactly one check.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The worker is Nothing only before Load runs. IsBusy keeps CancelAsync from being sent
        ' after the check has finished.
        If bwCheckForUpdates IsNot Nothing Then
            If bwCheckForUpdates.IsBusy Then
                bwCheckForUpdates.CancelAsync()
            End If
        End If
        Me.Close()
    End Sub
End Class
