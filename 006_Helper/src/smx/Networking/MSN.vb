Imports MessengerAPI

Namespace smx.Networking

    ''' <summary>
    ''' Static helpers over the Windows Live Messenger COM API. Both GetContacts overloads use the
    ''' same filter rule and return contacts in ContactsComparer order.
    ''' </summary>
    Public Class MSN

#Region "Class Methods"

        ''' <summary>
        ''' Gets a value indicating whether Windows Live Messenger is running.
        ''' </summary>
        ''' <value>
        ''' 	<c>true</c> if Windows Live Messenger is running; otherwise, <c>false</c>.
        ''' </value>
        ''' <remarks></remarks>
        Public Shared ReadOnly Property IsMessengerRunning() As Boolean
            Get
                ' True when at least one process named "msnmsgr" exists. It does not check whether
                ' the user is signed in.
                Return Diagnostics.Process.GetProcessesByName("msnmsgr").Length > 0
            End Get
        End Property

        ''' <summary>
        ''' Gets list of all contacts in Windows Live Messenger (not from a specific group).
        ''' </summary>
        ''' <param name="HideOffline">if set to <c>true</c> hide the offline contacts.</param>
        ''' <returns>List&lt;IMessengerContact&gt; with all contacts in MSN.</returns>
        ''' <remarks></remarks>
        Public Shared Function GetContacts(ByVal HideOffline As Boolean) As List(Of IMessengerContact)
            Dim AllContacts As IMessengerContacts
            Dim Contacts As New List(Of IMessengerContact)
            ' A new Messenger COM object is created on every call. MyContacts reads the whole
            ' contact list, not a single group.
            Dim MSN As New Messenger
            AllContacts = CType(MSN.MyContacts, IMessengerContacts)
            For i As Integer = 0 To AllContacts.Count - 1
                Dim Contact As IMessengerContact = AllContacts.Item(i)
                ' When HideOffline is set, offline contacts are kept only if CanPage is true.
                ' Every contact with any other status is kept.
                If HideOffline = True Then
                    If Contact.Status = MISTATUS.MISTATUS_OFFLINE Then
                        If Contact.CanPage = True Then
                            Contacts.Add(Contact)
                        End If
                    Else
                        Contacts.Add(Contact)
                    End If
                Else
                    Contacts.Add(Contact)
                End If
            Next i
            ' Sorts by status rank first, then by friendly name.
            Contacts.Sort(New ContactsComparer)
            Return Contacts
        End Function

        ''' <summary>
        ''' Gets list of all contacts in a specific group in Windows Live Messenger.
        ''' </summary>
        ''' <param name="Group">The group to get it's contacts.</param>
        ''' <param name="HideOffline">if set to <c>true</c> hide the offline contacts.</param>
        ''' <returns>List&lt;IMessengerContact&gt; with all contacts in the group.</returns>
        ''' <remarks></remarks>
        Public Shared Function GetContacts(ByVal Group As IMessengerGroup, ByVal HideOffline As Boolean) As List(Of IMessengerContact)
            Dim AllContacts As IMessengerContacts
            Dim Contacts As New List(Of IMessengerContact)
            ' No Messenger object is needed here because the group already exposes its contacts.
            ' Group must not be Nothing.
            AllContacts = CType(Group.Contacts, IMessengerContacts)
            For i As Integer = 0 To AllContacts.Count - 1
                Dim Contact As IMessengerContact = AllContacts.Item(i)
                If HideOffline = True Then
                    If Contact.Status = MISTATUS.MISTATUS_OFFLINE Then
                        If Contact.CanPage = True Then
                            Contacts.Add(Contact)
                        End If
                    Else
                        Contacts.Add(Contact)
                    End If
                Else
                    Contacts.Add(Contact)
                End If
            Next i
            Contacts.Sort(New ContactsComparer)
            Return Contacts
        End Function

#End Region

#Region "Sub-Classes"

        ''' <summary>
        ''' Sorts the contacts by their status.
        ''' </summary>
        ''' <remarks></remarks>
        Public Class ContactsComparer
            Inherits Generic.Comparer(Of IMessengerContact)

            ''' <summary>
            ''' Compares the specified x to y.
            ''' </summary>
            ''' <param name="x">The first contact.</param>
            ''' <param name="y">The second contact.</param>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Public Overrides Function Compare(ByVal x As IMessengerContact, ByVal y As IMessengerContact) As Integer
                ' A lower rank sorts first. Contacts with equal rank are ordered by FriendlyName
                ' using the culture-sensitive String.Compare.
                Dim xValue As Integer = GetContactStatusValue(x)
                Dim yValue As Integer = GetContactStatusValue(y)
                If xValue = yValue Then
                    Return String.Compare(x.FriendlyName, y.FriendlyName)
                Else
                    Return Comparer.Default.Compare(xValue, yValue)
                End If
            End Function

            ''' <summary>
            ''' Gets the contact status value.
            ''' </summary>
            ''' <param name="Contact">The contact.</param>
            ''' <returns></returns>
            ''' <remarks></remarks>
            Private Function GetContactStatusValue(ByVal Contact As IMessengerContact) As Integer
                ' Ranks are: online 1, offline but pageable 2, busy/away/phone/lunch/brb 3, idle
                ' 4, offline 5, and any other status 100, which sorts last.
                With Contact
                    If .Status = MISTATUS.MISTATUS_ONLINE Then
                        Return 1
                    ' This test must come before the plain offline test below, or pageable offline
                    ' contacts would get rank 5.
                    ElseIf .Status = MISTATUS.MISTATUS_OFFLINE And Contact.CanPage = True Then
                        Return 2
                    ElseIf .Status = MISTATUS.MISTATUS_BUSY OrElse .Status = MISTATUS.MISTATUS_AWAY OrElse .Status = MISTATUS.MISTATUS_ON_THE_PHONE OrElse .Status = MISTATUS.MISTATUS_OUT_TO_LUNCH OrElse .Status = MISTATUS.MISTATUS_BE_RIGHT_BACK Then
                        Return 3
                    ElseIf .Status = MISTATUS.MISTATUS_IDLE Then
                        Return 4
                    ElseIf .Status = MISTATUS.MISTATUS_OFFLINE Then
                        Return 5
                    Else
                        Return 100
                    End If
                End With
            End Function
        End Class

#End Region

    End Class

End Namespace
