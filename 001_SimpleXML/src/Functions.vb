Option Explicit On

Imports System.Xml

Public Class Functions

    ''' <summary>
    '''   Creates a new XmlDocument.
    ''' </summary>
    Public Function NewDocument(ByVal RootElement As String) As XmlDocument

        Dim XMLDoc As New XmlDocument

        Try
            ' An empty value with the root name as the path creates an empty root element and an
            ' XML declaration through CreateNode.
            SetElementValue(XMLDoc, "", RootElement)
        Catch ex As Exception
            ' An invalid root name makes the path lookup or element creation throw, which ends
            ' here.
            Return Nothing
        End Try

        Return XMLDoc

    End Function

    ''' <summary>
    '''   Loads an XML file into an XmlDocument.
    ''' </summary>
    Public Function LoadDocument(ByVal File As String) As XmlDocument

        Dim XMLDoc As New XmlDocument
        ' With no resolver, external DTDs and entities named in the file are not fetched.
        XMLDoc.XmlResolver = Nothing

        Try
            XMLDoc.Load(File)
        Catch ex As Exception
            ' Any load failure, such as a missing file or malformed XML, returns Nothing instead
            ' of throwing.
            Return Nothing
        End Try

        Return XMLDoc

    End Function

    ''' <summary>
    '''   Gets the selected node's children.
    ''' </summary>
    Public Function GetChildNodes(ByRef XML_Document As XmlDocument, ByVal NodePath As String) As XmlNodeList

        Dim XMLNodeNew As XmlNode                       'XmlNode object
        Dim XMLNodeListNew As XmlNodeList               'XmlNodeList object
        Dim sNodePathNew As String                      'The new node path variable.

        ' The leading "/" makes the path absolute from the document, Replace collapses the doubled
        ' slash, and TrimEnd drops a trailing one. "root/a/" becomes "//root/a/", then "/root/a/",
        ' then "/root/a".
        sNodePathNew = ("/" & NodePath).Replace("//", "/")
        sNodePathNew = sNodePathNew.TrimEnd("/"c)
        XMLNodeNew = XML_Document.SelectSingleNode(sNodePathNew)

        ' The result stays Nothing when the path matches no node.
        GetChildNodes = Nothing
        If XMLNodeNew IsNot Nothing Then
            ' "*" selects element children only, leaving out text and comment nodes.
            XMLNodeListNew = XMLNodeNew.SelectNodes("*")
            GetChildNodes = XMLNodeListNew
        End If

    End Function

    ''' <summary>
    '''   Reads the selected node's value.
    ''' </summary>
    Public Function ReadElementValue(ByRef XML_Document As XmlDocument, ByVal NodePath As String) As String

        Dim XMLNodeNew As XmlNode
        Dim sNodePathNew As String
        Dim sReturnValue As String = ""

        sNodePathNew = ("/" & NodePath).Replace("//", "/")
        sNodePathNew = sNodePathNew.TrimEnd("/"c)
        XMLNodeNew = XML_Document.SelectSingleNode(sNodePathNew)

        If XMLNodeNew IsNot Nothing Then
            ' InnerText joins the text of all descendants. A missing node gives "".
            sReturnValue &= XMLNodeNew.InnerText
        End If

        Return sReturnValue

    End Function

    ''' <summary>
    '''   Reads the selected attribute's value.
    ''' </summary>
    Public Function ReadAttributeValue(ByRef XML_Document As XmlDocument, ByVal Attribute As String, ByVal NodePath As String) As String

        Dim sReturnValue As String = ""     'The return value.

        Try
            Dim sNodePathNew As String = ("/" & NodePath).Replace("//", "/")    'The new node path variable.
            sNodePathNew = sNodePathNew.TrimEnd("/"c)
            Dim XMLNodeNew As XmlNode = XML_Document.SelectSingleNode(sNodePathNew)    'XmlNode object
            If XMLNodeNew IsNot Nothing Then
                Dim XMLAttributeNew As XmlAttribute = CType(XMLNodeNew.Attributes.GetNamedItem(Attribute), XmlAttribute)    'An XMLAttribute object
                If XMLAttributeNew IsNot Nothing Then sReturnValue = XMLAttributeNew.Value    'If there is a value then set the return value variable to the attribute value.
            End If

        Catch ex As Exception
            ' Callers get Nothing on an exception, such as an invalid path, but "" when the node
            ' or attribute is absent.
            Return Nothing

        End Try

        Return sReturnValue

    End Function

    ''' <summary>
    '''   Sets the selected node's value.
    ''' </summary>
    Public Sub SetElementValue(ByRef XML_Document As XmlDocument, ByVal Value As String, ByVal NodePath As String)

        ' ByRef lets a document created here replace the caller's Nothing. NodePath is used as
        ' given, without the slash handling of the read functions.
        If XML_Document Is Nothing Then
            'Creates a new XMLDocument object if variable is empty.
            XML_Document = New XmlDocument
        End If

        'Gets the element node.
        Dim XMLElmntPath As XmlElement = CType(XML_Document.SelectSingleNode(NodePath), XmlElement)

        'If the element value is nothing then create the node.
        If XMLElmntPath Is Nothing Then CreateNode(XML_Document, NodePath) : XMLElmntPath = CType(XML_Document.SelectSingleNode(NodePath), XmlElement)

        Try
            ' Setting InnerText replaces all children of the element with a single text node.
            XMLElmntPath.InnerText = Value
        Catch ex As Exception
            MsgBox("SetElementValue" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & XML_Document.Name & vbCrLf & "Value: " & Value & vbCrLf & "NodePath: " & NodePath)
        End Try

    End Sub

    ''' <summary>
    '''   Sets the selected attribute's value.
    ''' </summary>
    Public Sub SetAttributeValue(ByRef XML_Document As XmlDocument, ByVal Value As String, ByVal Attribute As String, ByVal NodePath As String)

        If XML_Document Is Nothing Then
            XML_Document = New XmlDocument
        End If

        'Gets the element node.
        Dim XMLElmntPath As XmlElement = CType(XML_Document.SelectSingleNode(NodePath), XmlElement)

        'If the element value is nothing then create the node.
        If XMLElmntPath Is Nothing Then CreateNode(XML_Document, NodePath) : XMLElmntPath = CType(XML_Document.SelectSingleNode(NodePath), XmlElement)

        Try
            XMLElmntPath.SetAttribute(Attribute, Value)
        Catch ex As Exception
            MsgBox("SetAttributeValue" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & XML_Document.Name & vbCrLf & "Attribute: " & Attribute & vbCrLf & "Value: " & Value & vbCrLf & "NodePath: " & NodePath)
        End Try

    End Sub

    ''' <summary>
    '''   Creates the node and parent nodes.
    ''' </summary>
    Public Sub CreateNode(ByRef XML_Document As XmlDocument, ByVal NodePath As String)

        If XML_Document Is Nothing Then
            XML_Document = New XmlDocument
        End If

        Dim XMLDeclarationNew As XmlDeclaration = XML_Document.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
        Dim XMLChildElmnt As XmlElement
        Dim XMLElmnt As XmlElement
        Dim sArray As String() = NodePath.TrimStart("/"c).Split("/"c)
        XMLChildElmnt = Nothing
        XMLElmnt = Nothing

        For i As Integer = 0 To sArray.Length - 1

            If Not sArray(i).Equals("") Then

                ' Index 0 is always taken as the root; a leading slash was trimmed above, so
                ' "/root/a" works like "root/a". A first segment that is not the existing root's
                ' name creates nothing.
                If i = 0 Then
                    If XML_Document.DocumentElement Is Nothing Then
                        XMLElmnt = XML_Document.CreateElement(sArray(i))
                        XML_Document.AppendChild(XMLElmnt)
                        Try
                            ' The root is appended first, so the declaration is inserted before it
                            ' as the document's first node.
                            XML_Document.InsertBefore(XMLDeclarationNew, XML_Document.DocumentElement)
                        Catch ex As Exception
                            'If the element node already exists then don't add a new xml declaration.
                        End Try
                    Else
                        If XML_Document.DocumentElement.Name <> sArray(i) Then Exit Sub
                        XMLElmnt = XML_Document.DocumentElement
                    End If
                Else

                    ' This reuses the first existing child with this name, so only missing
                    ' elements are created. For "root/a/b" on a document holding root/a, only b is
                    ' appended.
                    XMLChildElmnt = XMLElmnt(sArray(i))

                    If XMLChildElmnt Is Nothing Then
                        XMLChildElmnt = XML_Document.CreateElement(sArray(i))
                        XMLElmnt.AppendChild(XMLChildElmnt)
                    End If

                    XMLElmnt = XMLChildElmnt

                End If

            End If

        Next

    End Sub

    ''' <summary>
    '''   Removes the attribute.
    ''' </summary>
    Public Sub RemoveAttribute(ByRef XML_Document As XmlDocument, ByVal Attribute As String, ByVal NodePath As String)

        Dim XMLElmntPath As XmlElement = CType(XML_Document.SelectSingleNode(NodePath), XmlElement)

        Try
            ' Removing an absent attribute does nothing. An unmatched NodePath leaves XMLElmntPath
            ' Nothing, and the resulting exception is shown in a message box.
            XMLElmntPath.RemoveAttribute(Attribute)
        Catch ex As Exception
            MsgBox("RemoveAttribute" & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & XML_Document.Name & vbCrLf & "Attribute: " & Attribute & vbCrLf & "NodePath: " & NodePath)
        End Try

    End Sub

    ''' <summary>
    '''   Removes the node.
    ''' </summary>
    Public Sub RemoveNode(ByRef XML_Document As XmlDocument, ByVal NodePath As String)

        Dim XMLDeclarationNew As XmlDeclaration = XML_Document.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
        Dim XMLElmnt As XmlElement
        Dim XMLChildElmnt As XmlElement
        Dim XMLElmntPath As XmlElement = CType(XML_Document.SelectSingleNode(NodePath), XmlElement)
        Dim sArray As String() = NodePath.TrimStart("/"c).Split("/"c)
        XMLElmnt = Nothing
        XMLChildElmnt = Nothing

        'Loops through the array and removes the node together with its children.
        For i As Integer = 0 To sArray.Length - 1

            If Not sArray(i).Equals("") Then

                If i = 0 Then
                    ' On a document without a root, this creates a root named after the first
                    ' segment, plus an XML declaration.
                    If XML_Document.DocumentElement Is Nothing Then
                        XMLChildElmnt = XML_Document.CreateElement(sArray(i))
                        XML_Document.AppendChild(XMLChildElmnt)
                        Try
                            XML_Document.InsertBefore(XMLDeclarationNew, XML_Document.DocumentElement)
                        Catch ex As Exception
                            'If the element node already exists then don't add a new xml declaration.
                        End Try
                    Else
                        ' A first segment that is not the root's name matches nothing to remove.
                        If XML_Document.DocumentElement.Name <> sArray(i) Then Exit Sub
                        XMLChildElmnt = XML_Document.DocumentElement
                    End If
                Else
                    ' The default indexer returns the first child element with this name. If a
                    ' parent segment is missing, there is nothing to remove.
                    If XMLChildElmnt Is Nothing Then Exit For
                    XMLElmnt = XMLChildElmnt(sArray(i))
                    ' Only the last segment is removed, together with its children. With a
                    ' trailing slash, such as "root/a/", the last segment is empty and nothing is
                    ' removed. A one-segment path never removes the root.
                    If i = sArray.Length - 1 Then
                        If XMLElmnt IsNot Nothing Then XMLChildElmnt.RemoveChild(XMLElmnt)
                    End If
                    XMLChildElmnt = XMLElmnt
                End If

            End If

        Next

    End Sub

    ''' <summary>
    '''   Saves the XmlDocument to the selected path.
    ''' </summary>
    Public Sub SaveDocument(ByRef XML_Document As XmlDocument, ByVal File As String)

        Try
            XML_Document.Save(File)
        Catch ex As Exception
            ' Failures are only shown to the user, so the caller cannot tell that the file was not
            ' written.
            MsgBox(ex.Message)
        End Try

    End Sub

End Class
