' Reads contacts from the Messenger client through its COM API and returns them sorted by
' availability, then by display name. Both GetContacts overloads apply the same filter: with
' HideOffline set, an offline contact is kept only if it can still be paged. ContactsComparer then
' sorts the list. Callers can check IsMessengerRunning before reading contacts.
Imports System.Collections.Generic
Imports MessengerAPI

Namespace Helper
Public Class MSN

    ''' <summary>
    ''' Sorts contacts by the rank from GetContactStatusValue, with lower ranks first. Ties are
    ''' broken by FriendlyName.
    ''' </summary>
    Public Class ContactsComparer
        Inherits System.Collections.Generic.Comparer(Of MessengerAPI.IMessengerContact)

        Public Overloads Overrides Function Compare(x As MessengerAPI.IMessengerContact, y As MessengerAPI.IMessengerContact) As Integer
            Dim z As Integer = GetContactStatusValue(x)
            Dim q As Integer = GetContactStatusValue(y)

            ' Example: an online contact (rank 1) comes before a busy one (rank 3). Two away
            ' contacts, both rank 3, fall back to name order.
            If z = q Then
                Return String.Compare(x.FriendlyName, y.FriendlyName)
            Else
                Return Collections.Comparer.Default.Compare(z, q)
            End If
        End Function

        ''' <summary>
        ''' Ranks are online 1, offline but pageable 2, busy, away, on the phone, out to lunch or be
        ''' right back 3, idle 4, and other offline 5. Any other status gets 100, so it sorts last.
        ''' </summary>
        Private Function GetContactStatusValue(Contact As MessengerAPI.IMessengerContact) As Integer
            With Contact
                If .Status = MISTATUS.MISTATUS_ONLINE Then
                    Return 1
                ' This test must come before the plain offline test below, or pageable offline
                ' contacts would get rank 5.
                ElseIf .Status = MISTATUS.MISTATUS_OFFLINE And Contact.CanPage Then
                    Return 2
                ElseIf .Status = MISTATUS.MISTATUS_BUSY Then
                    Return 3
                ElseIf .Status = MISTATUS.MISTATUS_AWAY Then
                    Return 3
                ElseIf .Status = MISTATUS.MISTATUS_ON_THE_PHONE Then
                    Return 3
                ElseIf .Status = MISTATUS.MISTATUS_OUT_TO_LUNCH Then
                    Return 3
                ElseIf .Status = MISTATUS.MISTATUS_BE_RIGHT_BACK Then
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


    Public Shared ReadOnly Property IsMessengerRunning() As Boolean
        Get
            ' True when at least one process named msnmsgr exists on the local computer.
            Return Process.GetProcessesByName("msnmsgr").Length > 0
        End Get
    End Property


    Shared Function GetContacts(ByVal HideOffline As Boolean) As List(Of MessengerAPI.IMessengerContact)

        Dim Contacts As MessengerAPI.IMessengerContacts
        Dim List As New List(Of MessengerAPI.IMessengerContact)
        Dim msg As New MessengerAPI.Messenger
        ' MyContacts gives the full contact list, unlike the group overload below.
        Contacts = msg.MyContacts

        For i As Integer = 0 To Contacts.Count - 1
            Dim Contact As MessengerAPI.IMessengerContact = Contacts.Item(i)
            ' With HideOffline, an offline contact is kept only if CanPage is true. Contacts in
            ' any other status are always kept.
            If HideOffline = True Then
                If Contact.Status = MISTATUS.MISTATUS_OFFLINE Then
                    If Contact.CanPage = True Then
                        List.Add(Contact)
                    End If
                Else
                    List.Add(Contact)
                End If
            Else
                List.Add(Contact)
            End If
        Next

        List.Sort(New ContactsComparer)

        Return List
    End Function

    ''' <summary>
    ''' Filters and sorts the same way as the overload above, but over the given group's contacts
    ''' only.
    ''' </summary>
    Shared Function GetContacts(ByVal Group As MessengerAPI.IMessengerGroup, ByVal HideOffline As Boolean) As List(Of MessengerAPI.IMessengerContact)
        Dim List As New List(Of MessengerAPI.IMessengerContact)
        Dim Contacts As MessengerAPI.IMessengerContacts
        Contacts = Group.Contacts

        For i As Integer = 0 To Contacts.Count - 1
            Dim Contact As MessengerAPI.IMessengerContact = Contacts.Item(i)
            If HideOffline = True Then
                If Contact.Status = MISTATUS.MISTATUS_OFFLINE Then
                    If Contact.CanPage = True Then
                        List.Add(Contact)
                    End If
                Else
                    List.Add(Contact)
                End If
            Else
                List.Add(Contact)
            End If
        Next

        List.Sort(New ContactsComparer)

        Return List
    End Function

End Class
End Namespace
