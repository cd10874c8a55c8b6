' Stores a use count and a registration code in wc.config in the application folder, as attributes
' of two Setting elements, and reads them back into module-level values by attribute position,
' also building a text listing of every attribute.
Imports System.IO
Imports System.Xml
Module modRegister

    Public Sub RegReadingWithDOM()
        Dim myxmlnodelist As XmlNodeList
        Dim strImportedCode As String
        Dim strImportedData As String
        Dim propertydoc As XmlDocument = New XmlDocument
        propertydoc.Load(modDB.AppPath & "\wc.config")
        strImport = String.Empty

        myxmlnodelist = propertydoc.GetElementsByTagName("Setting")
        Dim mypos As Integer = 0
        ' mypos counts attributes across all Setting nodes and is never reset per node, so with
        ' the saved order Name, Value, Name, Code, position 1 is the count and position 3 is the
        ' code.
        For Each mysinglenode As XmlNode In myxmlnodelist
            For Each myattributecol As XmlAttribute In mysinglenode.Attributes
                strImport = strImport & myattributecol.Name.ToString & ": " & myattributecol.Value.ToString & vbCrLf
                If mypos = 1 Then strImportedData = myattributecol.Value.ToString
                If mypos = 3 Then strImportedCode = myattributecol.Value.ToString
                mypos += 1
            Next
            strImport = strImport & vbCrLf
        Next
        ' CInt throws if the second attribute is not numeric.
        intNumberOfTimes = CInt(strImportedData)
        strMyRegCode = strImportedCode
    End Sub

    Public Sub RegSaveXMLFile()
        File.Delete(modDB.AppPath & "\wc.config")

        Dim fs As FileStream = New FileStream(modDB.AppPath & "\wc.config", FileMode.Create)
        Dim currentXMLFile As XmlTextWriter = New XmlTextWriter(fs, System.Text.Encoding.UTF8)
        currentXMLFile.WriteStartElement("Application")
        currentXMLFile.WriteStartElement("Settings")

        ' The attribute order written here fixes the positions the reader relies on, so reordering
        ' or adding attributes shifts them.
        currentXMLFile.WriteStartElement("Setting")
        currentXMLFile.WriteAttributeString("Name", "X")
        currentXMLFile.WriteAttributeString("Value", intNumberOfTimes.ToString)
        currentXMLFile.WriteEndElement()

        currentXMLFile.WriteStartElement("Setting")
        currentXMLFile.WriteAttributeString("Name", "X")
        currentXMLFile.WriteAttributeString("Code", strMyRegCode)
        currentXMLFile.WriteEndElement()



        currentXMLFile.Close()
        fs.Close()

    End Sub

End Module
