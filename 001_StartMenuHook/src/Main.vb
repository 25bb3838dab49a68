Module Main
    Private WithEvents mouseHook As MouseHook.MouseHook
    Private msg_ShowMenu As String = "MelraTix_StartMenuEx_ShowMenu"
    Private msg_AppShutDown As String = "MelraTix_StartMenuEx_ShutDownApp"
    Private downOnStartButton As Boolean = False
    Private ipcClient As smx.IPC.IPCClient
    ''' <summary>
    ''' Sending off the hook's thread keeps the click handler from waiting on the other application.
    ''' </summary>
    Private WithEvents notifySmx As New System.ComponentModel.BackgroundWorker

    <STAThread()> _
    Sub Main()
        ipcClient = New smx.IPC.IPCClient() 'In a palin english, this is a communication device to notify the other application.
        mouseHook = New MouseHook.MouseHook
        'Not sure if neccessary. For futur debuging.
        notifySmx.WorkerSupportsCancellation = True
        'Seem necessary. message BoxId : 73752011
        smx.Fixes.CosmeticMemoryManagement.FlushMemory(False) 'Reduce the footprint.
        ' Runs a message loop with no form, so the hook keeps receiving events until
        ' Application.Exit.
        Global.System.Windows.Forms.Application.Run()
    End Sub
    'Whe pressing the right button, the other menu will be closed.
    'The difference with the mouseUp event is that we disable the first event and not the second,
    'As it was issue missing a button with the previeous rule.
    Private Sub mouseHook_MouseDown(ByRef ProcessMessage As Boolean, ByVal e As MouseHook.MouseHook.MouseHookEventArgs) Handles mouseHook.MouseDown
        If smx.Shell.TaskBar.IsStartButton(e.Location) And e.Button = Windows.Forms.MouseButtons.Left Then
            ProcessMessage = False
            downOnStartButton = True
            ' RunWorkerAsync throws while the worker is still running, so a press during a pending
            ' notification sends nothing more.
            If Not notifySmx.IsBusy Then notifySmx.RunWorkerAsync()
        Else
            downOnStartButton = False
        End If
    End Sub
    'While buggy, a click on one button diplay and another button will cause problems.
    'If a click appear on all button but down and up are one the same button, only that button will click.
    'While MouseDown is doing an action if the cursor is on one button, down on a button and up on another will do no action.
    'Since Windows is made to have fun, it's a bit inconsistent.

    'Well, this dude think that a single click action on the down event will be more consistent.
    Private Sub mouseHook_MouseUp(ByRef ProcessMessage As Boolean, ByVal e As MouseHook.MouseHook.MouseHookEventArgs) Handles mouseHook.MouseUp
        If smx.Shell.TaskBar.IsStartButton(e.Location) And downOnStartButton Then
            ' Swallow the release only when its press was swallowed, so the Start button never
            ' gets half a click; a press begun elsewhere and released on Start passes through.
            ProcessMessage = False
        End If
        downOnStartButton = False
    End Sub

    Private Sub notifySmx_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles notifySmx.DoWork
        ' Any send failure becomes False, which closes the helper on completion.
        Try
            ipcClient.SendMessage()
            e.Result = True
        Catch ex As Exception
            e.Result = False
        End Try
    End Sub

    Private Sub notifySmx_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles notifySmx.RunWorkerCompleted
        If Not CBool(e.Result) Then
            Windows.Forms.Application.Exit()
        End If
    End Sub
End Module
