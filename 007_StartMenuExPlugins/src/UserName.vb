' Shows the signed-in user's account picture and name as a start-menu item that cannot be selected
' and has no submenus; releasing the left mouse button launches the user accounts control panel
' applet. Assigning IconSize rebuilds the picture: the user's bitmap is read from the shared
' account-pictures folder, shrunk to the icon size less a 2-pixel margin, and drawn on a white
' rounded tile with a black outline. Any failure while building the picture is swallowed and
' leaves Image as it was.
Imports System.Drawing.Drawing2D

Public Class UserName
    Inherits smx.MenuSystem.StartMenuExMenuItem

    Private Sub GetUserAccountPicture()

        Try
            Dim Path As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & _
                "\Microsoft\User Account Pictures"

            ' The file is looked up by the current Windows user name with a .bmp extension.
            Dim BiggestPicture As New Bitmap(Path & "\" & System.Environment.UserName & ".bmp")

            Dim Size As Size

            Select Case MyBase.IconSize
                Case smx.Shell.Icons.IconSizes.Large
                    Size = New Size(48, 48)

                Case smx.Shell.Icons.IconSizes.Medium
                    Size = New Size(32, 32)

                Case smx.Shell.Icons.IconSizes.Small
                    Size = New Size(16, 16)
            End Select

            ' The thumbnail is 4 pixels smaller than the icon so that a 2-pixel border shows
            ' around it; for Large, 48x48 gives a 44x44 thumbnail drawn at (2,2).
            Dim Thumb As Image = BiggestPicture.GetThumbnailImage(Size.Width - 4, Size.Height - 4, Nothing, Nothing)

            Dim BorderedPicture As New Bitmap(Size.Width, Size.Height)
            Dim Graphics As Graphics = Graphics.FromImage(BorderedPicture)

            Graphics.SmoothingMode = SmoothingMode.AntiAlias
            ' Width and height are reduced by 1 so the 1-pixel black outline stays inside the
            ' bitmap; 48 gives a 47x47 outline.
            Dim outline As GraphicsPath = RectangleToRoundedPath(New Rectangle(0, 0, Size.Width - 1, Size.Height - 1))

            Graphics.FillPath(Brushes.White, outline)
            Graphics.DrawPath(Pens.Black, outline)

            Graphics.DrawImage(Thumb, 2, 2, Size.Width - 4, Size.Height - 4)
            ' Only the bordered picture is kept; the file is let go.
            Graphics.Dispose()
            Thumb.Dispose()
            BiggestPicture.Dispose()

            Image = BorderedPicture
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Builds a clockwise outline from four corner arcs, starting at the top-left, and CloseFigure
    ''' joins them with straight edges. Radius is the size of each arc's bounding square, so the
    ''' corners curve with a 4-pixel radius.
    ''' </summary>
    Private Function RectangleToRoundedPath(ByVal rectangle As Rectangle) As GraphicsPath

        Dim path As New GraphicsPath
        Dim matrix As New Matrix
        Dim radius As Integer = 8

        path.AddArc(rectangle.X, rectangle.Y, radius, radius, 180, 90)
        path.AddArc(rectangle.X + rectangle.Width - radius, rectangle.Y, _
            radius, radius, 270, 90)
        path.AddArc(rectangle.X + rectangle.Width - radius, rectangle.Y + _
            rectangle.Height - radius, radius, radius, 0, 90)
        path.AddArc(rectangle.X, rectangle.Y + rectangle.Height - radius, _
            radius, radius, 90, 90)
        path.CloseFigure()
        Return path
    End Function

#Region "Properties"



    Public Overrides Property IconSize() As smx.Shell.Icons.IconSizes
        Get
            Return MyBase.IconSize
        End Get
        Set(ByVal value As smx.Shell.Icons.IconSizes)
            MyBase.IconSize = value
            ' The picture is rebuilt each time the size changes, so Image is only set after
            ' IconSize has been assigned.
            GetUserAccountPicture()
        End Set
    End Property

    Public Overrides ReadOnly Property CanSelect() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ContainsSubMenus() As Boolean
        Return False
    End Function

    Public Overrides Function GetIconIndex(ByVal Icons As smx.Shell.Icons) As Integer
        Return -1
    End Function

    Public Overrides Function ItemDrag(ByRef data As System.Windows.Forms.DataObject) As Boolean

    End Function

    Public Overrides Sub LeftDoubleClick()

    End Sub

    Public Overrides Sub LeftMouseDown()

    End Sub

    Public Overrides Sub LeftMouseUp()
        Try
            ' Starts the user accounts applet from the system folder through the shell; if the
            ' launch fails, the exception is dropped and the menu keeps running.
            System.Diagnostics.Process.Start(Environment.GetFolderPath(Environment.SpecialFolder.System) + "\nusrmgr.cpl")
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Sub MenuOpening()

    End Sub

    Public Overrides Sub RightMouseDown()

    End Sub

    Public Overrides Sub RightMouseUp()

    End Sub

    Public Overrides Property Text() As String
        Get
            ' Always shows the current user name; a value stored through the setter is never
            ' returned here.
            Return Environment.UserName
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property


    Public Overrides ReadOnly Property Properties() As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty)
        Get
            Return Nothing
        End Get
    End Property

#End Region

    Public Overrides Sub MenuClosing()

    End Sub

    Public Overrides Sub SetProperties(ByVal Properties As System.Collections.Generic.List(Of smx.MenuSystem.StartMenuExMenuItem.ItemProperty))

    End Sub

    Public Overrides ReadOnly Property Description() As String
        Get
            ' The text comes from the language table under the section USERNAME and the key
            ' Description.
            Return smx.Language.Language.GetString("USERNAME", "Description")
        End Get
    End Property

    Public Overrides ReadOnly Property AutoClearItems() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Sub OnMenuReLoaded()

    End Sub

    Public Overrides Sub OnApplicationExit()

    End Sub
End Class
