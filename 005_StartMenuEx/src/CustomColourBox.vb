''' <summary>
''' A bordered 32 by 32 panel shows a colour as its background and passes it in and out by drag and
''' drop. A mouse move with the left button held starts a drag that carries the BackColor. Dropping
''' Color data sets the BackColor and raises ColourChanged. The border turns 3D while a drag
''' carrying a Color hovers over the panel.
''' </summary>
<System.ComponentModel.DefaultEvent("ColourChanged")> _
Public Class CustomColourBox
    Inherits Panel

    Public Event ColourChanged(ByVal sender As Object, ByVal colour As Color)

    Private leftMouseDown As Boolean = False

    Public Sub New()
        ' Batches the size and style settings, and ResumeLayout(False) skips an immediate layout
        ' pass afterwards.
        SuspendLayout()
        Me.Size = New Size(32, 32)
        Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        Me.BackColor = Color.White
        Me.AllowDrop = True
        ResumeLayout(False)
    End Sub

    Protected Overrides Sub OnDragEnter(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragEnter(drgevent)

        ' Only data holding a Color gets the highlight and an allowed effect.
        If drgevent.Data.GetDataPresent(GetType(System.Drawing.Color)) Then
            Me.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
            drgevent.Effect = DragDropEffects.All
        End If
    End Sub
    Protected Overrides Sub OnDragLeave(ByVal e As System.EventArgs)
        MyBase.OnDragLeave(e)

        ' Puts the border back when a drag leaves without dropping.
        Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
    End Sub
    Protected Overrides Sub OnDragDrop(ByVal drgevent As System.Windows.Forms.DragEventArgs)
        MyBase.OnDragDrop(drgevent)
        If drgevent.Data.GetDataPresent(GetType(System.Drawing.Color)) Then
            ' A drop does not raise DragLeave, so the border must be reset here too.
            Me.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            Dim colour As Color = CType(drgevent.Data.GetData(GetType(System.Drawing.Color)), Color)
            Me.BackColor = colour

            ' Only a drop raises this event; other changes to BackColor do not.
            RaiseEvent ColourChanged(Me, Me.BackColor)
        End If
    End Sub

    Private Sub CustomColourBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        leftMouseDown = True
    End Sub
    Private Sub CustomColourBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Any move with the left button held starts the drag at once, and DoDragDrop returns only
        ' when the drag ends.
        If e.Button = MouseButtons.Left Then
            'drag only on left button
            Me.DoDragDrop(Me.BackColor, DragDropEffects.All)
        End If
    End Sub
    Private Sub CustomColourBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        leftMouseDown = False
    End Sub

End Class
