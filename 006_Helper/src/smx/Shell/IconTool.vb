Namespace smx.Shell
''' <summary>
''' The system image list kept in managed code: one list of icons per size, shared by every
''' instance, so an index stays valid across instances. Index 0 is the default document icon.
''' </summary>
Public Class IconTool
    Implements IDisposable

    Public Enum IconSize
        Small = 16
        Medium = 32
        Large = 48
    End Enum

    Public Enum ShellIconStateConstants
        ShellIconStateLinkOverlay = &H8000
    End Enum

    Private Shared ReadOnly images As New Dictionary(Of Integer, List(Of Bitmap))
    Private Shared ReadOnly indexes As New Dictionary(Of String, Integer)

    Private ReadOnly m_Size As Integer
    Private ReadOnly list As List(Of Bitmap)

    Public Sub New(ByVal size As IconSize)
        m_Size = size
        SyncLock images
            If Not images.TryGetValue(m_Size, list) Then
                list = New List(Of Bitmap)
                list.Add(DocumentIcon(m_Size))
                images.Add(m_Size, list)
            End If
        End SyncLock
    End Sub

    Public ReadOnly Property Size() As Size
        Get
            Return New Size(m_Size, m_Size)
        End Get
    End Property

    ''' <summary>
    ''' Loads the icon of path into the list once and returns its index; -1 when path has none.
    ''' </summary>
    Public Function IconIndex(ByVal path As String, ByVal forceLoad As Boolean, ByVal state As ShellIconStateConstants) As Integer
        If String.IsNullOrEmpty(path) Then Return -1
        Dim key As String = m_Size & "|" & path.ToLowerInvariant
        SyncLock images
            Dim index As Integer
            If indexes.TryGetValue(key, index) Then Return index
            Dim bmp As Bitmap = LoadIcon(path)
            If bmp Is Nothing Then
                index = -1
            Else
                list.Add(bmp)
                index = list.Count - 1
            End If
            indexes.Add(key, index)
            Return index
        End SyncLock
    End Function

    Private Function LoadIcon(ByVal path As String) As Bitmap
        Try
            If Not IO.File.Exists(path) Then Return Nothing
            Dim ico As Icon
            If IO.Path.GetExtension(path).ToLowerInvariant = ".ico" Then
                ico = New Icon(path, m_Size, m_Size)
            Else
                ico = Icon.ExtractAssociatedIcon(path)
            End If
            If ico Is Nothing Then Return Nothing
            Dim bmp As New Bitmap(m_Size, m_Size)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.DrawIcon(ico, New Rectangle(0, 0, m_Size, m_Size))
            End Using
            ico.Dispose()
            Return bmp
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>A sheet of paper with a folded corner.</summary>
    Private Shared Function DocumentIcon(ByVal size As Integer) As Bitmap
        Dim bmp As New Bitmap(size, size)
        Dim fold As Integer = size \ 4
        Using g As Graphics = Graphics.FromImage(bmp)
            Dim outline() As Point = {New Point(size \ 8, 0), New Point(size - fold - size \ 8, 0), New Point(size - 1 - size \ 8, fold), New Point(size - 1 - size \ 8, size - 1), New Point(size \ 8, size - 1)}
            g.FillPolygon(Brushes.White, outline)
            g.DrawPolygon(Pens.Gray, outline)
        End Using
        Return bmp
    End Function

    Public Sub DrawImage(ByVal hdc As IntPtr, ByVal index As Integer, ByVal x As Integer, ByVal y As Integer)
        If index < 0 OrElse index >= list.Count Then Exit Sub
        Using g As Graphics = Graphics.FromHdc(hdc)
            g.DrawImage(list(index), x, y, m_Size, m_Size)
        End Using
    End Sub

    ''' <summary>The list is shared by every instance and stays loaded.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
End Namespace
