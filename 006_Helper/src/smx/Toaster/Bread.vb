' Holds one notification's heading, title and text, fixed at construction, plus a settable Tag.
' Notifications are compared by those three strings.
Namespace smx.Toaster
Public Class Bread
#Region "Properties"

    Private _heading As String
    Private _title As String
    Private _text As String
    Private _tag As Object

#Region "Info"

    Public ReadOnly Property Heading() As String
        Get
            Return _heading
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Return _title
        End Get
    End Property

    Public ReadOnly Property Text() As String
        Get
            Return _text
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Tag is the only settable member and plays no part in IsSameItem.
    ''' </summary>
    Public Property Tag() As Object
        Get
            Return _tag
        End Get
        Set(ByVal value As Object)
            _tag = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Initializes a new instance of the <see cref="Bread"/> class.
    ''' </summary>
    ''' <param name="heading">The heading.</param>
    ''' <param name="title">The title.</param>
    ''' <param name="text">The text.</param>
    Public Sub New(ByVal heading As String, ByVal title As String, ByVal text As String)
        _heading = heading
        _title = title
        _text = text
    End Sub

    ''' <summary>
    ''' Tag is not compared. The VB = operator treats Nothing and an empty string as equal. A
    ''' Nothing argument throws NullReferenceException.
    ''' </summary>
    Public Function IsSameItem(ByVal toastItem As Bread) As Boolean
        If Heading = toastItem.Heading AndAlso _
            Title = toastItem.Title AndAlso _
            Text = toastItem.Text Then

            Return True
        End If

        Return False
    End Function

End Class
End Namespace
