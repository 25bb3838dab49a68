Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Threading

Namespace smx.MenuSystem
    ''' <summary>
    ''' Drop-down that scrolls by moving every item one item height per wheel step and briefly
    ''' blocks selection after scrolling.
    ''' </summary>
    Class ScrollableToolStripDropDownMenu
        Inherits ToolStripDropDownMenu

        Dim maximumScrollTimes As Integer = 0

        Private WithEvents bwAllowSelection As BackgroundWorker
        Friend IsScrolling As Boolean = False
        Dim timeToWait As Integer = 200

        Protected Overrides Sub OnMouseMove(mea As System.Windows.Forms.MouseEventArgs)
            If Not Me.Focused Then
                smx.Fixes.SetForegroundWindowEx.Activate(Me.Handle)
            End If
            MyBase.OnMouseMove(mea)
        End Sub

        ''' <summary>
        ''' Counts the items whose top is below the drop-down's height, plus one. Twelve items with
        ''' three below the bottom give 4, the limit CanScroll uses.
        ''' </summary>
        Protected Overrides Sub OnLayout(e As System.Windows.Forms.LayoutEventArgs)
            MyBase.OnLayout(e)
            maximumScrollTimes = 0
            For Each item As ToolStripItem In Me.Items
                If item.Bounds.Y > Me.Bounds.Height Then maximumScrollTimes = maximumScrollTimes + 1
            Next
            maximumScrollTimes = maximumScrollTimes + 1
        End Sub

        Private ReadOnly Property ScrollBarsEnabled As Boolean
            Get
                If Me.Items.Count = 0 Then Return False
                ' The scroll buttons are recognised by type name because ToolStripScrollButton is
                ' not a public type.
                If Me.DisplayedItems.Item(Me.DisplayedItems.Count - 1).GetType.Name = "ToolStripScrollButton" Then
                    Return True
                End If
                Return False
            End Get
        End Property

        Protected Overrides Sub OnMouseWheel(e As System.Windows.Forms.MouseEventArgs)
            If ScrollBarsEnabled = True Then
                Dim NumberOfNotches As Integer
                Dim Direction As Boolean
                If e.Delta < 0 Then
                    'Down
                    Direction = True
                    ' A delta of -120 with 3 lines per notch gives 3 steps. A negative delta is
                    ' wheel-down.
                    NumberOfNotches = e.Delta * SystemInformation.MouseWheelScrollLines / -120
                ElseIf e.Delta > 0 Then
                    'Up
                    Direction = False
                    NumberOfNotches = e.Delta * SystemInformation.MouseWheelScrollLines / 120
                End If
                ' -1 is the "one screen at a time" setting. It scrolls item count minus
                ' maximumScrollTimes steps.
                If System.Windows.Forms.SystemInformation.MouseWheelScrollLines = -1 Then
                    NumberOfNotches = Me.Items.Count - maximumScrollTimes
                End If
                Me.SuspendLayout()
                If NumberOfNotches = 1 Then
                    MouseScroll(Direction)
                Else
                    For notch As Integer = 1 To NumberOfNotches
                        MouseScroll(Direction)
                    Next
                End If
                Me.ResumeLayout(False)
                Me.Invalidate()
                ' Each wheel turn resets the 200 ms countdown. A running worker is reused, so the
                ' block lasts until 200 ms after the last turn.
                IsScrolling = True
                Interlocked.Exchange(timeToWait, 200)
                If Me.bwAllowSelection Is Nothing Then
                    bwAllowSelection = New BackgroundWorker
                    bwAllowSelection.WorkerSupportsCancellation = True
                    bwAllowSelection.RunWorkerAsync()
                Else
                    If bwAllowSelection.IsBusy = False Then bwAllowSelection.RunWorkerAsync()
                End If
            End If
        End Sub

        Private ReadOnly Property CanScroll(Up As Boolean) As Boolean
            Get
                If Up = True Then
                    ' "Up" means the items move up, which is the wheel-down direction.
                    If ScrollLocation > maximumScrollTimes Then Return False Else Return True
                Else
                    If ScrollLocation = 0 Then Return False Else Return True
                End If
            End Get
        End Property

        Private ReadOnly Property ScrollLocation As Integer
            Get
                ' Whole item heights the first item sits above the display top, using the first
                ' item's height for all. A 44-pixel offset with 22-pixel items gives 2.
                Return (DisplayRectangle.Top - Me.Items(0).Bounds.Top) / Me.Items(0).Bounds.Height
            End Get
        End Property

        Private Sub MouseScroll(Up As Boolean)
            Dim scrollDistance As Integer = 0
            If Up Then
                If CanScroll(Up) Then scrollDistance = Me.Items(0).Height Else scrollDistance = 0
            Else
                If CanScroll(Up) Then scrollDistance = -Me.Items(0).Height Else scrollDistance = 0
            End If
            If scrollDistance = 0 Then Exit Sub
            Dim itemLocation As Point
            For Each Item As ToolStripItem In Me.Items
                itemLocation = New Point(Item.Bounds.Location.X, Item.Bounds.Y - scrollDistance)
                Me.SetItemLocation(Item, itemLocation)
            Next
            ScrollButtonEnabled(True, CanScroll(True))
            ScrollButtonEnabled(False, CanScroll(False))
        End Sub

        Private Sub ScrollButtonEnabled(Up As Boolean, Enabled As Boolean)
            If ScrollBarsEnabled = True Then
                If Up = True Then
                    ' The last displayed item is one scroll button and the item before it is the
                    ' other.
                    Me.DisplayedItems(Me.DisplayedItems.Count - 1).Enabled = Enabled
                Else
                    Me.DisplayedItems(Me.DisplayedItems.Count - 2).Enabled = Enabled
                End If
            End If
        End Sub

        Private Sub bwAllowSelection_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bwAllowSelection.DoWork
            ' Polls in 10 ms steps so a new wheel turn can reset the wait. timeToWait has to stay
            ' a multiple of 10 to reach exactly zero.
            While Not timeToWait = 0
                Thread.Sleep(10)
                Interlocked.Add(timeToWait, -10)
            End While
        End Sub

        Private Sub bwAllowSelection_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwAllowSelection.RunWorkerCompleted
            ' Raised on the thread that started the worker, so the flag is cleared there, unless a
            ' wheel turn came after the loop ended: then the wait starts again.
            If timeToWait <> 0 Then
                bwAllowSelection.RunWorkerAsync()
            Else
                IsScrolling = False
            End If
        End Sub
    End Class
End Namespace
