''' <summary>
''' Example for SimpleXML: calls one Functions member on an XML file, prints what it returns and
''' saves the file after a change.
''' </summary>
Module Program

    ''' <summary>
    ''' Printed on stderr for every usage error, and each such path exits with code 2.
    ''' </summary>
    Private Const Usage As String = "Usage: SimpleXMLExample <file> <command> <arguments>" & vbLf &
        "  new <root> | set <path> <value> | get <path> | setattr <path> <attribute> <value>" & vbLf &
        "  getattr <path> <attribute> | children <path> | rmattr <path> <attribute> | rm <path>"

    ''' <summary>
    ''' Args(0) is the file, Args(1) the command and the rest are its arguments. The exit code is 0
    ''' on success, 1 when the file cannot be loaded or "children" finds no node, and 2 on a usage
    ''' error.
    ''' </summary>
    Function Main(Args As String()) As Integer

        ' Three arguments are enough only for "new", "get", "children" and "rm". When a longer
        ' command is given too few arguments, it fails later with IndexOutOfRangeException, which
        ' the catch below turns into the usage text.
        If Args.Length < 3 Then
            Console.Error.WriteLine(Usage)
            Return 2
        End If

        Dim XML As New SimpleXML.Functions
        Dim File As String = Args(0)
        Dim Command As String = Args(1)
        Dim Document As Xml.XmlDocument = Nothing

        ' "new" makes the document; "set" and "setattr" make it too when the file is missing.
        If Command <> "new" Then Document = XML.LoadDocument(File)
        If Document Is Nothing AndAlso Command <> "new" AndAlso Command <> "set" AndAlso Command <> "setattr" Then
            Console.Error.WriteLine("Cannot load " & File)
            Return 1
        End If

        Try
            Select Case Command
                Case "new"
                    Document = XML.NewDocument(Args(2))
                Case "set"
                    ' The command line gives the path before the value, but SetElementValue takes
                    ' the value first. For example, "set Root/A 5" calls SetElementValue(Document,
                    ' "5", "Root/A").
                    XML.SetElementValue(Document, Args(3), Args(2))
                Case "get"
                    Console.WriteLine(XML.ReadElementValue(Document, Args(2)))
                    ' The commands that only read the document return here, before the save at the
                    ' end, so they never rewrite the file.
                    Return 0
                Case "setattr"
                    ' The arguments are reversed in the same way: "setattr Root/G Farbe blau"
                    ' becomes SetAttributeValue(Document, "blau", "Farbe", "Root/G").
                    XML.SetAttributeValue(Document, Args(4), Args(3), Args(2))
                Case "getattr"
                    ' ReadAttributeValue gives "" for an absent attribute but Nothing for a path
                    ' it cannot evaluate, and only Nothing triggers the placeholder.
                    Console.WriteLine(If(XML.ReadAttributeValue(Document, Args(3), Args(2)), "(invalid path)"))
                    Return 0
                Case "children"
                    Dim Children As Xml.XmlNodeList = XML.GetChildNodes(Document, Args(2))
                    ' GetChildNodes gives Nothing when no node matches the path.
                    If Children Is Nothing Then Console.WriteLine("(no node)") : Return 1
                    For Each Child As Xml.XmlNode In Children
                        Console.WriteLine(Child.Name)
                    Next
                    Return 0
                Case "rmattr"
                    XML.RemoveAttribute(Document, Args(3), Args(2))
                Case "rm"
                    XML.RemoveNode(Document, Args(2))
                Case Else
                    Console.Error.WriteLine(Usage)
                    Return 2
            End Select
        Catch ex As IndexOutOfRangeException
            Console.Error.WriteLine(Usage)
            Return 2
        End Try

        ' Only "new", "set", "setattr", "rmattr" and "rm" reach this save.
        XML.SaveDocument(Document, File)
        Return 0

    End Function

End Module
