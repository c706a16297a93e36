' Shared helpers that mirror an XML document into a TreeView and rename its nodes. ReadXMLChildren
' walks the DOM depth first and keeps each level's tree nodes sorted by text, storing the XmlNode
' in Tag. RenameXMLNode builds a replacement node, copies its attributes, moves its children with
' CopyXMLNodes and updates the matching TreeNode.
Imports System.Xml

Public Class clsXML

    Friend Shared Function RenameXMLNode(ByRef XMLNode As XmlNode, ByVal NewName As String, Optional ByRef n As TreeNode = Nothing) As XmlNode
        Try
            Dim NewXMLNode As XmlNode
            Dim XMLParentOfOld As XmlNode
            XMLParentOfOld = XMLNode.ParentNode
            ' The new node is created before the old node is detached; if a later step throws,
            ' Nothing is returned.
            NewXMLNode = XMLNode.OwnerDocument.CreateNode(XMLNode.NodeType, XMLNode.Prefix, NewName, XMLNode.NamespaceURI)
            ' Node types such as text have no attribute collection, so attributes are copied only
            ' when both nodes have one.
            If XMLNode.Attributes IsNot Nothing AndAlso NewXMLNode.Attributes IsNot Nothing Then
                For Each attr As XmlAttribute In XMLNode.Attributes
                    NewXMLNode.Attributes.Append(CType(attr.CloneNode(True), XmlAttribute))
                Next
            End If
            ' If the node has no parent, this throws, and the message box path returns Nothing.
            XMLParentOfOld.RemoveChild(XMLNode)
            CopyXMLNodes(XMLNode, NewXMLNode)
            ' The renamed node goes last among its siblings; child nodes move and attributes
            ' are copied.
            XMLParentOfOld.AppendChild(NewXMLNode)
            If Not n Is Nothing Then
                n.Tag = NewXMLNode
                n.Text = NewName
            End If
            Return NewXMLNode
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function

    Friend Shared Sub CopyXMLNodes(ByRef OldNode As XmlNode, ByRef NewNode As XmlNode)
        Dim xmlChild As XmlNode
        ' Index 0 is always taken because RemoveChild shifts the remaining children down, so their
        ' order is kept.
        While OldNode.ChildNodes.Count > 0
            xmlChild = OldNode.ChildNodes(0)
            OldNode.RemoveChild(xmlChild)
            NewNode.AppendChild(xmlChild)
        End While
    End Sub

    Friend Shared Sub ReadXMLChildren(ByRef xmlNode As XmlNode, ByRef n As TreeNode, ByVal Level As Integer)
        Dim newNode As TreeNode
        Dim ln As TreeNode = Nothing

        ' Level is passed ByVal, so the increment only gives this call's children their depth,
        ' which is used as the image index.
        Level += 1

        For Each xmlChild As XmlNode In xmlNode.ChildNodes
            If xmlChild.NodeType = XmlNodeType.Text Then
                newNode = New TreeNode(xmlChild.Value)
            ElseIf xmlChild.NodeType = XmlNodeType.Element Then
                newNode = New TreeNode(xmlChild.Name)
                newNode.Name = xmlChild.Name
            Else
                ' Other node types, such as comments, are logged but still shown under their Name.
                gStatus = "clsXML.ReadXMLChildren Wrong Nodetype! " & xmlChild.Name & " NT: " & [Enum].GetName(xmlChild.NodeType.GetType(), xmlChild.NodeType)
                My.Application.Log.WriteEntry(gStatus)
                newNode = New TreeNode(xmlChild.Name)
                newNode.Name = xmlChild.Name
            End If
            newNode.ImageIndex = Level
            newNode.Tag = xmlChild
            If Not ln Is Nothing Then
                ' Insertion sort starting from the last inserted node. For example, children b, a,
                ' c: a goes before b, then c walks past b and is inserted after it.
                If newNode.Text.CompareTo(ln.Text) <= 0 Then
                    While Not ln.PrevNode Is Nothing AndAlso newNode.Text.CompareTo(ln.PrevNode.Text) < 0
                        ln = ln.PrevNode
                    End While
                    n.Nodes.Insert(ln.Index, newNode)
                Else
                    While Not ln.NextNode Is Nothing AndAlso newNode.Text.CompareTo(ln.NextNode.Text) > 0
                        ln = ln.NextNode
                    End While
                    n.Nodes.Insert(ln.Index + 1, newNode)
                End If
            Else
                n.Nodes.Add(newNode)
            End If
            ln = newNode
            ' Recursing after the insert builds the tree depth first.
            ReadXMLChildren(xmlChild, newNode, Level)
        Next
    End Sub

End Class
