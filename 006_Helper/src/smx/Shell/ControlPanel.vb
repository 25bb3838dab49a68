' Lists Control Panel entries by reading the Control Panel folder twice, once through the Shell32
' automation objects and once through CShItem, then pairing entries whose names are equal. Each
' ControlPanelItem keeps both halves: the CShItem supplies its text and icon index, and the
' Shell32 FolderItem2 opens it. The result is sorted by text.
Imports smx.Internal.ShellDll
Imports Shell32

Namespace smx.Shell

    ''' <summary>
    ''' This class has methods to retrieve the control panel items on windows xp's control panel.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ControlPanel

        ''' <summary>
        ''' Gets the control panel items.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetControlPanelItems() As List(Of ControlPanelItem)
            ' The nested loops compare every shell item with every CShItem. An entry found by only
            ' one listing is left out, and a name that appears more than once on both sides yields
            ' one item per matching pair.
            Dim CItems As New List(Of ControlPanelItem)
            Dim ShellItems As List(Of FolderItem2) = GetShellItems()
            Dim CShellItems As List(Of Internal.CShItem) = GetCshItems()
            For Each ShellFitem As FolderItem2 In ShellItems
                For Each CShellitem As Internal.CShItem In CShellItems
                    If CShellitem.DisplayName = ShellFitem.Name Then
                        Dim NewItem As New ControlPanelItem(CShellitem, ShellFitem)
                        CItems.Add(NewItem)
                    End If
                Next
            Next
            ' String.Compare with no options compares culture-sensitively and case-sensitively.
            CItems.Sort(New ControlPanelItemSorter)
            Return CItems
        End Function

        Private Function GetShellItems() As List(Of FolderItem2)
            Dim items As New List(Of FolderItem2)
            Dim shellApp As New Shell32.Shell
            ' CSIDL.CONTROLS is the special-folder number that Shell.NameSpace opens. The casts to
            ' Folder3 and FolderItems3 throw if the returned COM objects do not support those
            ' interfaces.
            Dim ControlPanelRoot As Shell32.Folder3 = CType(shellApp.NameSpace(CSIDL.CONTROLS), Shell32.Folder3)
            Dim ControlPanelItemsFolder As FolderItems3 = CType(ControlPanelRoot.Items, FolderItems3)
            For Each Item As FolderItem2 In ControlPanelItemsFolder
                items.Add(Item)
            Next
            Return items
        End Function

        Private Function GetCshItems() As List(Of Internal.CShItem)
            Dim items As New List(Of Internal.CShItem)
            Dim controlPanelFolder As New Internal.CShItem(CSIDL.CONTROLS)
            ' Folder and file entries are both gathered, merged into one ArrayList, and then
            ' copied into a typed list, so the name match sees every entry.
            Dim entries As ArrayList = controlPanelFolder.GetDirectories(False)
            entries.AddRange(controlPanelFolder.GetFiles)
            For Each Item As Internal.CShItem In entries
                items.Add(Item)
            Next
            Return items
        End Function


        ''' <summary>
        ''' Represents a control panel item.
        ''' </summary>
        ''' <remarks></remarks>
        Public Class ControlPanelItem

            Private cshItem As smx.Internal.CShItem
            Private shellItem As FolderItem2

            Friend Sub New(ByVal cshItem As smx.Internal.CShItem, ByVal shellItem As FolderItem2)
                Me.cshItem = cshItem
                Me.shellItem = shellItem
            End Sub

            ''' <summary>
            ''' Opens the control panel item.
            ''' </summary>
            ''' <remarks></remarks>
            Public Sub Open()
                ' InvokeVerb with no argument runs the item's default verb, which opens it.
                Me.shellItem.InvokeVerb()
            End Sub

            ''' <summary>
            ''' Gets the text.
            ''' </summary>
            ''' <value>The text.</value>
            ''' <remarks></remarks>
            Public ReadOnly Property Text() As String
                Get
                    Return Me.cshItem.DisplayName
                End Get
            End Property

            Public ReadOnly Property IconIndex() As Integer
                Get
                    Return Me.cshItem.IconIndexNormal
                End Get
            End Property

        End Class

        ''' <summary>
        ''' Orders items by Text only. List.Sort is unstable, so items with equal text come out in
        ''' no guaranteed order.
        ''' </summary>
        Private Class ControlPanelItemSorter
            Inherits Generic.Comparer(Of ControlPanelItem)

            Public Overrides Function Compare(ByVal x As ControlPanelItem, ByVal y As ControlPanelItem) As Integer
                Return String.Compare(x.Text, y.Text)
            End Function
        End Class

    End Class

End Namespace
