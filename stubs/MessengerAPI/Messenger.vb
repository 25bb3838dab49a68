''' <summary>
''' Stand-in for the messenger's COM API: the signed-in user's status, groups and contacts come
''' from the stand-in's data file ($SMX_MESSENGER, else ~/.smx/messenger/contacts.txt). Its first
''' line is "MyStatus=&lt;status&gt;"; then one line per contact, tab-separated: group, friendly
''' name, sign-in name, status, can page (True/False). Status names are those of MISTATUS without
''' the prefix. The actions print what they were asked on stderr.
''' </summary>
Public Class Messenger

    Private status As MISTATUS = MISTATUS.MISTATUS_OFFLINE
    Private ReadOnly allContacts As New ContactList
    Private ReadOnly allGroups As New GroupList

    Public Sub New()
        Dim file As String = Environment.GetEnvironmentVariable("SMX_MESSENGER")
        If String.IsNullOrEmpty(file) Then file = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".smx/messenger/contacts.txt")
        If Not IO.File.Exists(file) Then Exit Sub
        For Each line As String In IO.File.ReadAllLines(file)
            If line.StartsWith("MyStatus=") Then
                status = ParseStatus(line.Substring(9))
                Continue For
            End If
            Dim fields() As String = line.Split(ControlChars.Tab)
            If fields.Length < 5 Then Continue For
            Dim contact As New Contact(fields(1), fields(2), ParseStatus(fields(3)), Boolean.Parse(fields(4)))
            allContacts.List.Add(contact)
            Dim group As Group = allGroups.List.Find(Function(g) g.Name = fields(0))
            If group Is Nothing Then
                group = New Group(fields(0))
                allGroups.List.Add(group)
            End If
            group.Members.List.Add(contact)
        Next
    End Sub

    Private Shared Function ParseStatus(ByVal name As String) As MISTATUS
        Return CType([Enum].Parse(GetType(MISTATUS), "MISTATUS_" & name.Trim, True), MISTATUS)
    End Function

    Public ReadOnly Property MyStatus() As MISTATUS
        Get
            Return status
        End Get
    End Property

    Public ReadOnly Property MyContacts() As Object
        Get
            Return allContacts
        End Get
    End Property

    Public ReadOnly Property MyGroups() As Object
        Get
            Return allGroups
        End Get
    End Property

    Private Shared Sub Asked(ByVal request As String, ByVal contact As Object)
        Dim c As IMessengerContact = TryCast(contact, IMessengerContact)
        Console.Error.WriteLine("Messenger " & request & If(c Is Nothing, "", " " & c.SigninName))
    End Sub

    Public Sub InstantMessage(ByVal contact As Object)
        Asked("InstantMessage", contact)
    End Sub

    Public Sub AutoSignin()
        Asked("AutoSignin", Nothing)
    End Sub

    Public Sub StartVideo(ByVal contact As Object)
        Asked("StartVideo", contact)
    End Sub

    Public Sub StartVoice(ByVal contact As Object)
        Asked("StartVoice", contact)
    End Sub

    Public Sub SendFile(ByVal contact As Object, ByVal file As String)
        Asked("SendFile " & file, contact)
    End Sub

    Public Sub SendMail(ByVal contact As Object)
        Asked("SendMail", contact)
    End Sub

    Private Class Contact
        Implements IMessengerContact
        Private ReadOnly m_FriendlyName, m_SigninName As String
        Private ReadOnly m_Status As MISTATUS
        Private ReadOnly m_CanPage As Boolean
        Public Sub New(ByVal friendlyName As String, ByVal signinName As String, ByVal status As MISTATUS, ByVal canPage As Boolean)
            m_FriendlyName = friendlyName : m_SigninName = signinName : m_Status = status : m_CanPage = canPage
        End Sub
        Public ReadOnly Property FriendlyName() As String Implements IMessengerContact.FriendlyName
            Get
                Return m_FriendlyName
            End Get
        End Property
        Public ReadOnly Property SigninName() As String Implements IMessengerContact.SigninName
            Get
                Return m_SigninName
            End Get
        End Property
        Public ReadOnly Property Status() As MISTATUS Implements IMessengerContact.Status
            Get
                Return m_Status
            End Get
        End Property
        Public ReadOnly Property CanPage() As Boolean Implements IMessengerContact.CanPage
            Get
                Return m_CanPage
            End Get
        End Property
    End Class

    Private Class ContactList
        Implements IMessengerContacts
        Public ReadOnly List As New List(Of IMessengerContact)
        Public ReadOnly Property Count() As Integer Implements IMessengerContacts.Count
            Get
                Return List.Count
            End Get
        End Property
        Public Function Item(ByVal index As Integer) As IMessengerContact Implements IMessengerContacts.Item
            Return List(index)
        End Function
    End Class

    Private Class Group
        Implements IMessengerGroup
        Private ReadOnly m_Name As String
        Public ReadOnly Members As New ContactList
        Public Sub New(ByVal name As String)
            m_Name = name
        End Sub
        Public ReadOnly Property Name() As String Implements IMessengerGroup.Name
            Get
                Return m_Name
            End Get
        End Property
        Public ReadOnly Property Contacts() As Object Implements IMessengerGroup.Contacts
            Get
                Return Members
            End Get
        End Property
    End Class

    Private Class GroupList
        Implements IMessengerGroups
        Public ReadOnly List As New List(Of Group)
        Public ReadOnly Property Count() As Integer Implements IMessengerGroups.Count
            Get
                Return List.Count
            End Get
        End Property
        Public Function Item(ByVal index As Integer) As Object Implements IMessengerGroups.Item
            Return List(index)
        End Function
    End Class

End Class

Public Interface IMessengerContact
    ReadOnly Property FriendlyName() As String
    ReadOnly Property SigninName() As String
    ReadOnly Property Status() As MISTATUS
    ReadOnly Property CanPage() As Boolean
End Interface

Public Interface IMessengerContacts
    ReadOnly Property Count() As Integer
    Function Item(ByVal index As Integer) As IMessengerContact
End Interface

Public Interface IMessengerGroup
    ReadOnly Property Name() As String
    ReadOnly Property Contacts() As Object
End Interface

Public Interface IMessengerGroups
    ReadOnly Property Count() As Integer
    Function Item(ByVal index As Integer) As Object
End Interface

Public Enum MISTATUS
    MISTATUS_OFFLINE
    MISTATUS_ONLINE
    MISTATUS_INVISIBLE
    MISTATUS_BUSY
    MISTATUS_BE_RIGHT_BACK
    MISTATUS_IDLE
    MISTATUS_AWAY
    MISTATUS_AWAY_FROM_COMPUTER
    MISTATUS_ON_THE_PHONE
    MISTATUS_OUT_TO_LUNCH
End Enum
