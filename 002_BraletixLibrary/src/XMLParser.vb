' Creates, loads and edits small XML settings documents. ExistCreateAndLoadXMLDoc makes sure a
' file exists, writing one with a declaration and a GlobalApp.XmlRootElement root if needed, then
' loads it. UpdateElementByTag and the CreateDefault* methods edit that document through
' AddElement and save it to GlobalApp.XmlConnectionFilePath and XmlConnectionFileName, whatever
' path it came from. Most failures come back as Nothing or False, and a load error also shows a
' message box.
Imports System.Xml
Imports System.IO
Imports System.Windows.Forms
Public Class XMLParser
    ''' <summary>
    ''' Returns Nothing if the file is missing and cannot be created, or if it cannot be parsed; a
    ''' newly created file holds only the declaration and an empty root.
    ''' </summary>
    Public Function ExistCreateAndLoadXMLDoc(ByVal FilePath As String, ByVal FileName As String) As XmlDocument
        Dim xmlDoc As New XmlDocument
        If Not ExistXMLFile(FilePath, FileName) Then
            If Not CreateXMLFile(FilePath, FileName) Then Return Nothing
        End If

        Try
            xmlDoc.Load(FilePath & Path.DirectorySeparatorChar & FileName)
            Return xmlDoc
        Catch ex As Exception
            MessageBox.Show("Error on loading the xml" & ex.Message, "XML Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return Nothing
        End Try

    End Function

    Private Function ExistXMLFile(ByVal FilePath As String, ByVal FileName As String) As Boolean
        Return File.Exists(FilePath & Path.DirectorySeparatorChar & FileName)
    End Function

    ''' <summary>
    ''' Writes version 1.0 with no encoding attribute and standalone "yes". Directory creation sits
    ''' outside the Try, so a directory error reaches the caller instead of returning False.
    ''' </summary>
    Private Function CreateXMLFile(ByVal FilePath As String, ByVal FileName As String) As Boolean
        Dim xmlDoc As New XmlDocument
        Dim xmlDec As XmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "", "yes")
        xmlDoc.PrependChild(xmlDec)

        Dim elem As XmlElement = xmlDoc.CreateElement(GlobalApp.XmlRootElement)
        xmlDoc.AppendChild(elem)

        If Not Directory.Exists(FilePath) Then
            Directory.CreateDirectory(FilePath)
        End If
        Try
            xmlDoc.Save(FilePath & Path.DirectorySeparatorChar & FileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same shape as a newly created file, but kept in memory with the caller's root name; nothing
    ''' is saved.
    ''' </summary>
    Public Function CreateXMLDocument(rootElementName As String) As XmlDocument
        Dim xmlDoc As New XmlDocument
        Dim xmlDec As XmlDeclaration = xmlDoc.CreateXmlDeclaration("1.0", "", "yes")
        xmlDoc.PrependChild(xmlDec)
        Dim elem As XmlElement = xmlDoc.CreateElement(rootElementName)
        xmlDoc.AppendChild(elem)
        Return xmlDoc
    End Function

    ''' <summary>
    ''' GetElementsByTagName matches at any depth below the root, in document order, and yields an
    ''' empty list when nothing matches; the document must have a root element.
    ''' </summary>
    Public Function findElements(xmlDoc As XmlDocument, elementName As String) As List(Of XmlElement)
        Dim list As New List(Of System.Xml.XmlElement)
        Dim xmlElementRoot As XmlElement = xmlDoc.DocumentElement
        Dim newElem As XmlElement = Nothing

        Dim nodeList As XmlNodeList = xmlElementRoot.GetElementsByTagName(elementName)

        For Each node As XmlElement In nodeList
            If node.GetType() Is GetType(XmlElement) Then
                newElem = node
                list.Add(newElem)
            End If
        Next

        Return list
    End Function

    ''' <summary>
    ''' Acts only on the first element named elementName, and returns False only when there is no
    ''' such element.
    ''' </summary>
    Public Function UpdateElementByTag(ByRef xmlDoc As XmlDocument, elementName As String, elementPropertyName As String, newValue As String) As Boolean
        Dim xmlElementRoot As XmlElement = xmlDoc.DocumentElement
        Dim newElem As XmlElement = Nothing

        Dim nodeList As XmlNodeList = xmlElementRoot.GetElementsByTagName(elementName)

        For Each node As XmlElement In nodeList
            If node.GetType() Is GetType(XmlElement) Then
                newElem = node

                ' elementPropertyName is an XPath relative to that element, so a plain name
                ' matches its direct children. Only the first match is changed, and an equal value
                ' returns True without saving. With no match, a child holding newValue is appended
                ' and saved; for example, with no Width child, passing Width and 1300 adds a Width
                ' element containing 1300.
                Dim innerNodeList As XmlNodeList = newElem.SelectNodes(elementPropertyName)

                For Each node1 As XmlNode In innerNodeList
                    If node1.InnerText.CompareTo(newValue) <> 0 Then
                        node1.InnerText = newValue
                        xmlDoc.Save(GlobalApp.XmlConnectionFilePath & Path.DirectorySeparatorChar & GlobalApp.XmlConnectionFileName)
                        Return True
                    Else
                        Return True
                    End If
                Next
                Me.AddElement(xmlDoc, newElem, elementPropertyName, newValue)
                xmlDoc.Save(GlobalApp.XmlConnectionFilePath & Path.DirectorySeparatorChar & GlobalApp.XmlConnectionFileName)
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Builds a settings element under the root with default values, including Width 1296 and
    ''' Height 744, then saves. Appending the same node a second time moves it rather than copying
    ''' it, so the root gets one new element per call. Repeated calls add more, and
    ''' UpdateElementByTag would then use only the first.
    ''' </summary>
    Public Function CreateDefaultUserSettingsElement(ByRef xmlDoc As XmlDocument) As Boolean
        Dim xmlElementRoot As XmlElement = xmlDoc.DocumentElement
        Dim newElem As XmlElement = xmlDoc.CreateElement(GlobalApp.XmlUserSettingsElementName)
        xmlElementRoot.AppendChild(newElem)

        Try
            xmlDoc.DocumentElement.AppendChild(newElem)
            Me.AddElement(xmlDoc, newElem, "Username", "demo")
            Me.AddElement(xmlDoc, newElem, "WindowState", "Maximized")
            Me.AddElement(xmlDoc, newElem, "Width", "1296")
            Me.AddElement(xmlDoc, newElem, "Height", "744")
            xmlDoc.Save(GlobalApp.XmlConnectionFilePath & Path.DirectorySeparatorChar & GlobalApp.XmlConnectionFileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same pattern with application defaults, including a log directory and CentralLogin "0"; the
    ''' email fields start empty.
    ''' </summary>
    Public Function CreateDefaultApplicationSettingsElement(ByRef xmlDoc As XmlDocument) As Boolean
        Dim xmlElementRoot As XmlElement = xmlDoc.DocumentElement
        Dim newElem As XmlElement = xmlDoc.CreateElement(GlobalApp.XmlApplicationSettingsElementName)
        xmlElementRoot.AppendChild(newElem)

        Try
            xmlDoc.DocumentElement.AppendChild(newElem)
            Me.AddElement(xmlDoc, newElem, "LogDirectory", "C:\EMS\Logs")
            Me.AddElement(xmlDoc, newElem, "SendToEmailAddress", String.Empty)
            Me.AddElement(xmlDoc, newElem, "SendError", String.Empty)
            Me.AddElement(xmlDoc, newElem, "SendErrorToEmail", String.Empty)
            Me.AddElement(xmlDoc, newElem, "CentralLogin", "0")
            xmlDoc.Save(GlobalApp.XmlConnectionFilePath & Path.DirectorySeparatorChar & GlobalApp.XmlConnectionFileName)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates the tag and its text from xmlDoc, which must own nodeParent, and appends them
    ''' without saving.
    ''' </summary>
    Public Function AddElement(ByRef xmlDoc As XmlDocument, nodeParent As XmlElement, strTag As String, strValue As String) As Boolean
        Dim elem As XmlElement = xmlDoc.CreateElement(strTag)
        Dim text As XmlText = xmlDoc.CreateTextNode(strValue)
        nodeParent.AppendChild(elem)
        elem.AppendChild(text)
    End Function

    ''' <summary>
    ''' Parses the string, rewrites it indented as UTF-16 into memory, and reads it back; invalid
    ''' XML gives an empty string.
    ''' </summary>
    Public Function IndentXMLString(ByVal xml As String) As String
        Dim outXml As String = String.Empty
        Dim ms As New System.IO.MemoryStream()
        Dim xtw As New System.Xml.XmlTextWriter(ms, System.Text.Encoding.Unicode)
        Dim doc As New System.Xml.XmlDocument()
        Try
            doc.LoadXml(xml)
            xtw.Formatting = System.Xml.Formatting.Indented
            doc.WriteContentTo(xtw)
            xtw.Flush()
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            Dim sr As New System.IO.StreamReader(ms)
            outXml = sr.ReadToEnd()
        Catch e As System.Exception
            outXml = String.Empty
        End Try
        Return outXml
    End Function

    ''' <summary>
    ''' Overload for an already loaded document; on failure it returns the unindented InnerXml
    ''' rather than an empty string.
    ''' </summary>
    Public Function IndentXMLString(ByVal doc As System.Xml.XmlDocument) As String
        Dim outXml As String = String.Empty
        Dim ms As New System.IO.MemoryStream()
        Dim xtw As New System.Xml.XmlTextWriter(ms, System.Text.Encoding.Unicode)
        Try
            xtw.Formatting = System.Xml.Formatting.Indented
            doc.WriteContentTo(xtw)
            xtw.Flush()
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            Dim sr As New System.IO.StreamReader(ms)
            outXml = sr.ReadToEnd()
        Catch e As System.Exception
            outXml = doc.InnerXml
        End Try
        Return outXml
    End Function

End Class
