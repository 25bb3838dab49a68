' Wraps a single IconTool shell image list, chosen by a size option, and exposes drawing,
' icon-index lookup and a blank bitmap matching the list's icon size. The constructor picks the
' IconTool size, and every other member delegates to that one instance, which Dispose releases.
Namespace smx.Shell
Public Class Icons
    Implements IDisposable

    Public Enum IconSizes
        ExtraLarge
        Large
        Small
        Medium
    End Enum
    Private sysImageList As IconTool

    Private m_IconSize As IconSizes


    Public Sub New(ByVal IconSize As IconSizes)
        m_IconSize = IconSize
        ' The sizes map one step down: Large uses Medium and ExtraLarge uses Large; Medium uses Medium. Any other
        ' value leaves sysImageList as Nothing.
        Select Case Me.m_IconSize
            Case IconSizes.Small
                sysImageList = New IconTool(IconTool.IconSize.Small)
            Case IconSizes.Medium
                sysImageList = New IconTool(IconTool.IconSize.Medium)
            Case IconSizes.Large
                sysImageList = New IconTool(IconTool.IconSize.Medium)
            Case IconSizes.ExtraLarge
                sysImageList = New IconTool(IconTool.IconSize.Large)
        End Select

    End Sub

    Public Function GetImage() As System.Drawing.Image
        ' Returns an empty bitmap the size of one icon in the list. No icon is painted into it
        ' here.
        Return New System.Drawing.Bitmap(sysImageList.Size.Width, sysImageList.Size.Height)
    End Function

    Public Sub DrawImage(ByVal hdc As IntPtr, ByVal index As Integer, ByVal x As Integer, ByVal y As Integer)
        sysImageList.DrawImage(hdc, index, x, y)
    End Sub

    Public Function ExtractIcon(ByVal Path As String, ByVal IconSize As IconSizes) As Integer
        ' Looks up the image-list index for Path, requesting the link-overlay state. The returned
        ' index is the value DrawImage expects.
        Return sysImageList.IconIndex(Path, True, IconTool.ShellIconStateConstants.ShellIconStateLinkOverlay)
    End Function

    Public Sub Dispose() Implements System.IDisposable.Dispose
        sysImageList.Dispose()
    End Sub

End Class
End Namespace
