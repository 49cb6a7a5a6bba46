Imports System.Xml

''' <summary>
''' xUnit makes a new instance for every test, so each test gets its own GUID-named temp file, and
''' Dispose deletes it.
''' </summary>
Public Class SimpleXMLTests
    Implements IDisposable

    Private ReadOnly XML As New SimpleXML.Functions
    Private ReadOnly XMLFile As String = Path.Combine(Path.GetTempPath(), "SimpleXMLTest-" & Guid.NewGuid().ToString("N") & ".xml")

    ''' <summary>
    ''' Returns the child names in document order, and fails when the path matches nothing, because
    ''' GetChildNodes then gives Nothing.
    ''' </summary>
    Private Function ChildNames(Document As XmlDocument, NodePath As String) As String()
        Return XML.GetChildNodes(Document, NodePath).Cast(Of XmlNode).Select(Function(Node) Node.Name).ToArray()
    End Function

    <Fact>
    Public Sub Document_IsBuiltChangedSavedAndLoadedAgain()
        Dim Document As XmlDocument = XML.NewDocument("Root")
        ' The missing parent "Group" is created on the way down to "Value".
        XML.SetElementValue(Document, "42", "Root/Group/Value")
        XML.SetElementValue(Document, "x", "Root/Group/Other")
        XML.SetAttributeValue(Document, "blau", "Farbe", "Root/Group")

        Assert.Equal("42", XML.ReadElementValue(Document, "Root/Group/Value"))
        Assert.Equal("blau", XML.ReadAttributeValue(Document, "Farbe", "Root/Group"))
        ' The children keep the order in which they were set.
        Assert.Equal({"Value", "Other"}, ChildNames(Document, "Root/Group"))

        XML.RemoveAttribute(Document, "Farbe", "Root/Group")
        XML.RemoveNode(Document, "Root/Group/Other")
        XML.SaveDocument(Document, XMLFile)

        Dim Loaded As XmlDocument = XML.LoadDocument(XMLFile)
        Assert.StartsWith("<?xml version=""1.0"" encoding=""UTF-8""?>", File.ReadAllText(XMLFile))
        ' Read paths may start and end with a slash.
        Assert.Equal("42", XML.ReadElementValue(Loaded, "/Root/Group/Value/"))
        ' After its removal the attribute reads as "", not Nothing, because the path itself is
        ' still valid.
        Assert.Equal("", XML.ReadAttributeValue(Loaded, "Farbe", "Root/Group"))
        Assert.Equal({"Value"}, ChildNames(Loaded, "Root/Group/"))
    End Sub

    <Fact>
    Public Sub SetAndRemove_TakeALeadingSlashAndMissingParents()
        Dim Document As XmlDocument = XML.NewDocument("Root")
        XML.SetElementValue(Document, "1", "/Root/Neu/Wert")
        Assert.Equal("1", XML.ReadElementValue(Document, "Root/Neu/Wert"))

        ' Under a missing parent there is nothing to remove.
        XML.RemoveNode(Document, "Root/Fehlt/Wert")
        ' Removing below a missing parent changes nothing and throws nothing.
        Assert.Equal({"Neu"}, ChildNames(Document, "Root"))

        XML.RemoveNode(Document, "/Root/Neu/Wert")
        ' Removing the last child leaves "Neu" in place with no children.
        Assert.Empty(ChildNames(Document, "Root/Neu"))
    End Sub

    <Fact>
    Public Sub LoadDocument_GivesNothingForMissingOrMalformedFile()
        ' Nothing has been written to the file yet, so it is missing. The unclosed "Offen" element
        ' then makes it malformed, and both cases give Nothing rather than an exception.
        Assert.Null(XML.LoadDocument(XMLFile))
        File.WriteAllText(XMLFile, "<Root><Offen></Root>")
        Assert.Null(XML.LoadDocument(XMLFile))
    End Sub

    <Fact>
    Public Sub Reads_OfAbsentOrInvalidPathsGiveTheirOwnEmptyValues()
        Dim Document As XmlDocument = XML.NewDocument("Root")
        ' A missing element reads as "", and so does a missing attribute on an existing node.
        Assert.Equal("", XML.ReadElementValue(Document, "Root/Fehlt"))
        Assert.Equal("", XML.ReadAttributeValue(Document, "Fehlt", "Root"))
        ' "Root/[" cannot be evaluated as a path, so the attribute read gives Nothing.
        Assert.Null(XML.ReadAttributeValue(Document, "Fehlt", "Root/["))
        ' GetChildNodes gives Nothing, not an empty list, for a missing node.
        Assert.Null(XML.GetChildNodes(Document, "Root/Fehlt"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(XMLFile)
    End Sub

End Class
