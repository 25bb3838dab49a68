' Wraps a shell system image list of one size, giving icon indexes for paths and drawing those
' icons onto a device context. Choose the size in the constructor, get an index from ExtractIcon,
' pass it to DrawImage, and call Dispose when done.
Imports MelraTix.SystemImageList

Namespace Helper
Public Class Icons
    Implements IDisposable


    Private sysImageList As SysImageList
    Private mIconSize As IconSizes

	Public Enum IconSizes
		ExtraLarge
        Large
        Small
    End Enum

    Sub New(ByVal IconSize As IconSizes)
        mIconSize = IconSize

        Select Case mIconSize
            Case IconSizes.Small
                sysImageList = New SysImageList(SysImageListSize.smallIcons)
            Case IconSizes.Large
                sysImageList = New SysImageList(SysImageListSize.largeIcons)
			Case IconSizes.ExtraLarge
				sysImageList = New SysImageList(SysImageListSize.extraLargeIcons)
        End Select
    End Sub

    ''' <summary>
    ''' Returns a new blank bitmap as wide and high as one icon of the chosen list.
    ''' </summary>
    Function GetImage() As Image
        Dim x As New Bitmap(sysImageList.Size.Width, sysImageList.Size.Height)
        Return x
    End Function

    Sub DrawImage(ByVal hdc As IntPtr, ByVal index As Integer, ByVal x As Integer, ByVal y As Integer)
        sysImageList.DrawImage(hdc, index, x, y)
    End Sub

    ''' <summary>
    ''' The index refers to the list picked in the constructor and includes the link overlay state.
    ''' </summary>
    Function ExtractIcon(ByVal Path As String, ByVal IconSize As IconSizes) As Integer
        Return sysImageList.IconIndex(Path, True, ShellIconStateConstants.ShellIconStateLinkOverlay)
    End Function


    Public Sub Dispose() Implements IDisposable.Dispose
        sysImageList.Dispose()
    End Sub


End Class
End Namespace
