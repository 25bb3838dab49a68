''' <summary>
''' Edits one ARGB colour through four numeric up-down controls, with a colour box that previews the
''' colour and opens a colour dialog when clicked. The Colour property reads and writes the four
''' controls directly, so they are the only place the value is stored. Every change to a control
''' goes through OnColourChanged, which raises ColourChanged and repaints the preview. This holds
''' whether the change is typed, set through Colour, dropped onto the box or picked in the dialog.
''' </summary>
Public Class ColorPicker
    Public Property Colour() As Color
        Get
            Return Color.FromArgb(CInt(nudAlpha.Value), CInt(nudRed.Value), CInt(nudGreen.Value), CInt(nudBlue.Value))
        End Get
        Set(ByVal value As Color)
            ' Each part set here fires its own ValueChanged when it changes, so listeners can see
            ' in-between colours: going from opaque red to opaque blue first reports black (red
            ' set to 0), then blue.
            nudAlpha.Value = value.A
            nudRed.Value = value.R
            nudGreen.Value = value.G
            nudBlue.Value = value.B
        End Set
    End Property
    Public Property Description() As String
        Get
            Return lblDescription.Text
        End Get
        Set(ByVal value As String)
            lblDescription.Text = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Event ColourChanged(ByVal sender As Object, ByVal e As Color)

    ''' <summary>
    ''' Colour is rebuilt from the controls at each call, so the event and the preview both show all
    ''' four current values.
    ''' </summary>
    Private Sub OnColourChanged()
        RaiseEvent ColourChanged(Me, Colour)
        ccbColour.BackColor = Colour
    End Sub

    Private Sub nudAlpha_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudAlpha.ValueChanged
        OnColourChanged()
    End Sub
    Private Sub nudRed_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudRed.ValueChanged
        OnColourChanged()
    End Sub
    Private Sub nudGreen_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudGreen.ValueChanged
        OnColourChanged()
    End Sub
    Private Sub nudBlue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nudBlue.ValueChanged
        OnColourChanged()
    End Sub
    Private Sub ccbColour_ColourChanged(ByVal sender As Object, ByVal newColour As System.Drawing.Color) Handles ccbColour.ColourChanged
        ' The dropped colour goes through the up-downs, whose handlers then raise this control's
        ' event and refresh the box.
        Me.Colour = newColour
    End Sub
    Private Sub ccbColour_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ccbColour.MouseClick
        cdMain.Color = Me.Colour
        cdMain.FullOpen = True
        ' Only OK applies the pick, so cancelling leaves the values unchanged.
        If cdMain.ShowDialog = Windows.Forms.DialogResult.OK Then Me.Colour = cdMain.Color
    End Sub

    Private Sub ccbColour_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub
End Class
