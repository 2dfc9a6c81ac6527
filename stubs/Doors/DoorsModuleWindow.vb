' Stand-in for a DOORS module window of the interactive DOORS client: it lists the objects of the
' current open module of the DOORS database file named by DOORS_STANDIN_DATABASE. Work items dropped
' on an object leave that object's information in the DXL result, as DOORS's drop handler does;
' objects dragged out of it carry their URLs, joined by "::::", as text.
Imports System.Xml

Namespace DoorsTypeLibrary

    ''' <summary>
    ''' A DOORS module window: object number and heading, one row per object.
    ''' </summary>
    Public Class DoorsModuleWindow
        Inherits Form

        Private WithEvents _objectList As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HideSelection = False, .AllowDrop = True}

        ''' <summary>
        ''' Lists the objects of the current open module (the last one, as tfsApi_getSelection takes it).
        ''' </summary>
        Public Sub New()
            Dim database As New XmlDocument With {.XmlResolver = Nothing}
            database.Load(Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE"))
            Dim currentModule As XmlElement = CType(database.SelectSingleNode("/DoorsDatabase/Modules/Module[@Current='True' and @Open='True'][last()]"), XmlElement)
            Text = "DOORS - " + currentModule.GetAttribute("Name")
            Width = 420
            _objectList.Columns.Add("Object", 60)
            _objectList.Columns.Add("Heading", 320)
            For Each objectElement As XmlElement In currentModule.SelectNodes("Object")
                Dim heading As XmlNode = objectElement.SelectSingleNode("Attribute[@Name='Object Heading']/@Value")
                _objectList.Items.Add(New ListViewItem(New String() {objectElement.GetAttribute("Number"), If(heading Is Nothing, "", heading.Value)}) With {.Tag = objectElement.GetAttribute("URL")})
            Next
            Controls.Add(_objectList)
        End Sub

        ''' <summary>
        ''' The object under the mouse at screen point (x, y), or Nothing.
        ''' </summary>
        Private Function ObjectAt(ByVal x As Integer, ByVal y As Integer) As ListViewItem
            Dim clientPoint As Point = _objectList.PointToClient(New Point(x, y))
            Return _objectList.GetItemAt(clientPoint.X, clientPoint.Y)
        End Function

        Private Sub ObjectList_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles _objectList.DragOver
            e.Effect = If(ObjectAt(e.X, e.Y) Is Nothing, DragDropEffects.None, DragDropEffects.Copy)
        End Sub

        ''' <summary>
        ''' A drop on an object puts the object's information (the reply of
        ''' tfsApi_getRequirementInfo(url, 2)) into the DOORS session's result.
        ''' </summary>
        Private Sub ObjectList_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles _objectList.DragDrop
            Dim target As ListViewItem = ObjectAt(e.X, e.Y)
            If target IsNot Nothing Then
                Call New DoorsDXL().runStr("tfsApi_getRequirementInfo(""" + CStr(target.Tag) + """, 2)")
            End If
        End Sub

        ''' <summary>
        ''' Dragging selected objects out carries their URLs joined by "::::".
        ''' </summary>
        Private Sub ObjectList_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles _objectList.ItemDrag
            Dim urls As New List(Of String)
            For Each item As ListViewItem In _objectList.SelectedItems
                urls.Add(CStr(item.Tag))
            Next
            Dim urlText As String = String.Join("::::", urls)
            Dim data As New DataObject(DataFormats.OemText, urlText)
            data.SetData(DataFormats.Text, urlText)
            _objectList.DoDragDrop(data, DragDropEffects.Copy)
        End Sub

    End Class

End Namespace
