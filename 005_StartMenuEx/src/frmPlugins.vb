' On load, the form tries every file in the startup folder as a .NET assembly and adds one tree
' node per public type whose direct base type is named StartMenuExMenuItem, with a new instance of
' that type in the node's Tag. The nodes are then sorted by name. Selecting a node writes the
' plugin's type name, description and properties into a rich text box, coloring each appended
' piece.
Imports System.Reflection
Imports smx.MenuSystem

Public Class frmPlugins
    ''' <summary>
    ''' Orders nodes by Text using String.Compare, so Sort lists the plugins alphabetically.
    ''' </summary>
    Private Class TreeNodeSorter
        Inherits Comparer(Of TreeNode)

        Public Overrides Function Compare(ByVal x As System.Windows.Forms.TreeNode, ByVal y As System.Windows.Forms.TreeNode) As Integer
            Return String.Compare(x.Text, y.Text)
        End Function
    End Class

    Private Sub frmPlugins_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.MelraTix

        Call Me.LoadPlugins()
    End Sub

    Private Sub LoadPlugins()
        For Each fileName As String In IO.Directory.GetFiles(Application.StartupPath)
            Dim pluginAssembly As Reflection.Assembly = Nothing

            Try
                ' Every file in the startup folder is tried; files that are not .NET assemblies
                ' throw here and are skipped with pluginAssembly left Nothing.
                pluginAssembly = Reflection.Assembly.LoadFrom(fileName)
            Catch ex As Exception

            End Try

            ' If GetTypes or a constructor throws, the remaining types of that assembly are
            ' skipped. Nodes already added stay in the tree.
            Try
                If pluginAssembly IsNot Nothing Then
                    With pluginAssembly
                        For Each pluginType As Type In .GetTypes()
                            ' Only the immediate base type's name is checked, so classes that
                            ' derive from a subclass of StartMenuExMenuItem are not listed.
                            If pluginType.IsPublic AndAlso pluginType.BaseType IsNot Nothing AndAlso (pluginType.BaseType.Name = "StartMenuExMenuItem") Then
                                Dim Node As New TreeNode(pluginType.Name)
                                Node.Tag = CType(pluginType.InvokeMember(Nothing, BindingFlags.CreateInstance, Nothing, Nothing, Nothing, Nothing), StartMenuExMenuItem)

                                tvPlugins.Nodes.Add(Node)
                            End If
                        Next
                    End With
                End If
            Catch ex As Exception

            End Try
        Next

        tvPlugins.TreeViewNodeSorter = New TreeNodeSorter()
        tvPlugins.Sort()
    End Sub

    Private Sub tvPlugins_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvPlugins.AfterSelect
        If tvPlugins.SelectedNode.Tag Is Nothing = True Then Return

        Dim Plugin As StartMenuExMenuItem = DirectCast(tvPlugins.SelectedNode.Tag, StartMenuExMenuItem)

        txtDescription.Text = ""

        Call AppendText(Plugin.GetType().Name & vbCrLf, Color.Blue)
        Call AppendText(Plugin.Description & vbCrLf & vbCrLf, Color.Black)
        Call AppendText("Properties" & vbCrLf, Color.Green)

        If Plugin.Properties IsNot Nothing Then
            For Each Prop As StartMenuExMenuItem.ItemProperty In Plugin.Properties
                Call AppendText(Prop.Name, Color.Red)
                Call AppendText(vbCrLf & Prop.Description & vbCrLf & vbCrLf, Color.Black)
            Next
        End If
    End Sub

    Private Sub AppendText(ByVal Text As String, ByVal Color As Color)
        ' The length before appending is the start offset of the new text, so exactly the appended
        ' characters get the color. For example, with 10 characters present, appending 12 colors
        ' offsets 10 through 21.
        Dim Len As Integer = txtDescription.TextLength

        txtDescription.AppendText(Text)
        smx.Controls.RTFHighlighter.HighlightColor(txtDescription, Len, Text.Length, Color)
    End Sub
End Class
