#Region "XML layout file example"

'<?xml version="1.0" encoding="utf-8" ?>
'<!--
'Root item is a task bar item, the other items are the Start Menu Items defined by it's mandatory classname attribute.
'Each item can have a group of properties defined by the properties attribute.
'-->
'<TaskBars>
'  <TaskBar>
'    <Items>
'      <Item>
'        <Properties>
'          <Property Name="name" Value="&quot;value&quot;" Description="string"></Property>
'        </Properties>
'      </Item>
'    </Items>
'  </TaskBar>
'</TaskBars>

#End Region

Namespace smx

''' <summary>
''' One node of the XML layout; Items nests child nodes.
''' </summary>
Public Class XmlMenu

  Public ClassName As String
  Public Items() As XmlMenu
  ''' <summary>
  ''' Name, value and description triples taken from a Properties element.
  ''' </summary>
  Public Properties() As MenuSystem.StartMenuExMenuItem.ItemProperty

End Class

End Namespace
