Imports System.Xml
''' <summary>
''' Each XML element becomes one tree node keyed by its element name. The root element itself gets
''' no node, only its descendants.
''' </summary>
Public Class XmlTreeView

    'to load the nodes
    Public Shared Sub LoadFromXml(ByVal FileName As String, ByVal TheTreeView As TreeView)
        'create a new xmldocument
        Dim xDoc As New XmlDocument()
        'load the xml from filename
        xDoc.Load(FileName)
        'now we populate the treeview
        FillTreeView(TheTreeView.Nodes, xDoc.DocumentElement)
    End Sub

    'fill the treeview
    Private Shared Sub FillTreeView(ByVal CurrentNodes As TreeNodeCollection, ByVal xNode As XmlNode)
        Dim NodeImageIndex As Integer = 0
        Dim NodeText As String = ""
        'create treeNode from current xmlnode
        For Each xN As XmlNode In xNode.ChildNodes
            ' A missing attribute makes the indexer return Nothing, so InnerText throws. The empty
            ' Catch lets the node still be added, with an empty text and image index 0.
            NodeText = ""
            NodeImageIndex = 0
            Try
                NodeText = xN.Attributes("Name").InnerText
            Catch
            End Try
            Try
                ' ICN becomes the node's image index. Non-numeric text makes CInt throw, and that
                ' is ignored.
                NodeImageIndex = CInt(xN.Attributes("ICN").InnerText)
            Catch
            End Try
            'now add the node
            FillTreeView(CurrentNodes.Add(xN.Name, NodeText, NodeImageIndex).Nodes, xN)
        Next

    End Sub

    ' to save the nodes
    Public Shared Sub SaveToXml(ByVal FileName As String, ByVal TheTreeView As TreeView)
        'create a new xmldocument
        Dim xDoc As New XmlDocument()
        'write the starting element <Nodes></Nodes>
        xDoc.LoadXml("<Nodes></Nodes>")
        'save the nodes
        SaveNodes(xDoc.DocumentElement, TheTreeView.Nodes)
        'now save the xmlfile
        xDoc.Save(FileName)
    End Sub

    'we save the nodes
    Private Shared Sub SaveNodes(ByVal xNode As XmlNode, ByVal CurrentNodes As TreeNodeCollection)
        For Each tn As TreeNode In CurrentNodes
            Debug.WriteLine(tn.Text)
            ' As LoadFromXml reads them: the element name is the node's key, and the text and the
            ' image index are its Name and ICN attributes. The key must be a valid XML name or
            ' CreateElement throws.
            Dim Element As XmlElement = xNode.OwnerDocument.CreateElement(tn.Name)
            Element.SetAttribute("Name", tn.Text)
            Element.SetAttribute("ICN", tn.ImageIndex)
            SaveNodes(xNode.AppendChild(Element), tn.Nodes)
        Next
    End Sub

End Class
