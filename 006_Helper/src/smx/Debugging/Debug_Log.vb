' Keeps one shared, growing debug text that starts with a header naming the product version.
' WriteLine appends a line ending in CRLF and raises Changed, and an open frmDebug refreshes its
' text box from that event. ShowDebugWindow throws away any earlier window, so at most one window
' created here is open at a time.
Namespace smx.Debugging

    Public Class DebugLog
        Private Shared _debug As String = "StartMenuEx " & Application.ProductVersion & " Debug Log" & vbCrLf
        Public Shared ReadOnly Property Debug As String
            Get
                Return _debug
            End Get
        End Property

        Public Shared Sub WriteLine(ByVal line As String)
            _debug &= line & vbCrLf
            RaiseEvent Changed()
        End Sub

        Private Shared debugWindow As frmDebug
        Public Shared Sub ShowDebugWindow()
            ' Disposing the old window also unhooks its Changed handler before the new window
            ' subscribes.
            If debugWindow IsNot Nothing Then debugWindow.Dispose()
            debugWindow = New frmDebug
            debugWindow.Show()
        End Sub

        Public Delegate Sub ChangedEventHandler()
        Public Shared Event Changed As ChangedEventHandler
    End Class

    Friend Class frmDebug
        Inherits Form
        Private textBox As New TextBox

        Public Sub New()
            textBox.Multiline = True
            textBox.Dock = DockStyle.Fill
            AddHandler DebugLog.Changed, AddressOf DebugTextChanged
            Me.Controls.Add(textBox)
            ReloadText()
        End Sub

        Private Sub ReloadText()
            textBox.Text = DebugLog.Debug
            textBox.ScrollToCaret()
        End Sub

        ''' <summary>
        ''' Runs on every WriteLine and copies the whole log into the box each time.
        ''' </summary>
        Sub DebugTextChanged()
            textBox.Text = DebugLog.Debug
        End Sub

        ' The shared event lets go of a window that is closed or replaced.
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            RemoveHandler DebugLog.Changed, AddressOf DebugTextChanged
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
