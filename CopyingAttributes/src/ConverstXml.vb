' Reads an XML file of customers and orders and writes a reshaped copy to an output file. The
' click handler loads the document, wraps three transformations of its root in new documents with
' a UTF-8 declaration, and writes the third one out. The transformations walk the tree
' recursively, rebuilding each element from its name, attributes and child nodes, and share the
' namespace-qualified names held in the fields. The test routine separately gathers the attributes
' of namespaced Object and Table elements into an unqualified Root tree.
Imports System.Xml

Public Class ConverstXml

    ''' <summary>
    ''' Every name the Customer, Order and FullAddress checks compare against is built from this
    ''' namespace, so an input in another namespace matches none of them.
    ''' </summary>
    Dim coSpace As XNamespace = XNamespace.Get("http:CustomersAndOrder")
    Dim fullAddressName As XName = coSpace.GetName("FullAddress")
    Dim customerName As XName = coSpace.GetName("Customer")
    Dim orderName As XName = coSpace.GetName("Order")

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim inputXDoc As XDocument = XDocument.Load("InputFileName.xml")
        Dim output0XDoc As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", Nothing))
        ' The root already belongs to inputXDoc, so LINQ to XML adds a copy here rather than
        ' moving it.
        output0XDoc.Add(inputXDoc.Root)
        Dim output1XDoc As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", Nothing))
        output1XDoc.Add(BuildChild1(inputXDoc.Root))
        Dim output2XDoc As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", Nothing))
        output2XDoc.Add(BuildChild2(inputXDoc.Root))
        Dim output3XDoc As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", Nothing))
        output3XDoc.Add(BuildChild3(inputXDoc.Root))
        ' Only the third transformation reaches the file; Close in the Finally releases it even if
        ' writing throws.
        Dim writer As XmlWriter = XmlWriter.Create("OutputFIleName.xml")
        Try
            output3XDoc.WriteTo(writer)
            writer.Flush()
        Finally
            writer.Close()
        End Try
    End Sub

    Private Function BuildChild1(ByVal element As XElement) As XElement
        Return element
    End Function

    ''' <summary>
    ''' Rebuilds the tree with text, comments and other non-element nodes placed before child
    ''' elements, so mixed content is regrouped rather than kept in order.
    ''' </summary>
    Private Function BuildChild2(ByVal element As XElement) As XElement
        Dim constructXElement As XElement = New XElement(element.Name)
        constructXElement.Add(element.Attributes)
        constructXElement.Add(From node In element.Nodes
                              Where node.NodeType <> Xml.XmlNodeType.Element)
        constructXElement.Add(From child In element.Elements
                              Let elem As XElement = BuildChild2(child)
                              Select elem)
        Return constructXElement
    End Function

    Private Function BuildChild3(ByVal element As XElement) As XElement
        If element.Name = customerName Then
            ' Child elements other than FullAddress come first, then the children of each
            ' FullAddress, lifting address parts one level up into Customer.
            Dim childElements = _
                element.Elements.Where(Function(child) child.Name <> fullAddressName).Union( _
                element.Elements(fullAddressName).Elements())
            Dim constructXElement As XElement = New XElement(element.Name)
            constructXElement.Add(element.Attributes)
            constructXElement.Add(From child In childElements
                                  Let elem As XElement = BuildChild3(child)
                                  Select elem)
            constructXElement.Add(From node In element.Nodes
                                  Where Not TypeOf node Is XElement)
            Return constructXElement
        ElseIf element.Name = orderName Then
            ' Value reads the first ShipRegion below the order; with none it is Nothing, which
            ' compares unequal to "OR", so the order is kept.
            If element.Descendants(XName.Get("ShipRegion", "http:CustomersAndOrder")).Value = "OR" Then
                ' Returning Nothing drops the order, because Add ignores null content.
                Return Nothing
            Else
                Return element
            End If
        Else
            Dim constructXElement As XElement = New XElement(element.Name)
            constructXElement.Add(element.Attributes)
            constructXElement.Add(From child In element.Elements
                                  Let elem As XElement = BuildChild3(child)
                                  Select elem)
            ' Non-element nodes are appended after the rebuilt children, the opposite of
            ' BuildChild2's order.
            constructXElement.Add(From node In element.Nodes
                                  Where Not TypeOf node Is XElement)
            Return constructXElement
        End If
    End Function

    Private Sub test()
        Dim inputXDoc As XDocument = XDocument.Load("Structure.xml")
        ' Each Object and Table anywhere in the input yields an empty unqualified element carrying
        ' copies of its attributes, grouped under Objects and Tables.
        Dim outputXelement As XElement = New XElement(XName.Get("Root", ""), New XElement(XName.Get("Objects", ""), _
                                                                                          From obj In inputXDoc.Descendants(XName.Get("Object", "http:alvelia/kadorm.xsd"))
                                                                                              Let obj1 = New XElement(XName.Get("Object", ""), obj.Attributes) _
                                                                                                  Select obj1), _
                                                                    New XElement(XName.Get("Tables", ""), _
                                                                                            From table In inputXDoc.Descendants(XName.Get("Table", "http:alvelia/kadorm.xsd"))
                                                                                                Let table1 = New XElement(XName.Get("Table", ""), table.Attributes) _
                                                                                                    Select table1))
    End Sub

End Class
