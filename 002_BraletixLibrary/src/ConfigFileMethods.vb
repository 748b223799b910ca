' Keeps the XML settings file at GlobalApp.XmlConnectionFilePath joined with XmlConnectionFileName
' in step with the shared GlobalApp state. Each entry point reloads that document through the
' parser's ExistCreateAndLoadXMLDoc, so no document is cached between calls. LoadSettings reads
' connection entries, then user window settings, then application settings into GlobalApp. The
' save and connection-editing methods push GlobalApp values, or a given BraletixConnection, back
' into elements. Connection strings are held encrypted in the file and plain in memory, with
' EncryptUtils converting both ways.
Imports Microsoft.ApplicationBlocks.Data

Public Class ConfigFileMethods

    ''' <summary>
    ''' Shared by the instance methods; the Shared methods below build their own parser because they
    ''' cannot reach this field.
    ''' </summary>
    Dim parser As New XMLParser
    ''' <summary>
    ''' Fallback window size, used when the Width or Height setting is empty or cannot be converted.
    ''' </summary>
    Private ReadOnly defaultWidth As Integer = 800
    Private ReadOnly defaultHeight As Integer = 600

    ''' <summary>
    ''' Returns True only when the file loads as XML and holds at least one connection element; a
    ''' missing file, bad XML or any other exception gives False.
    ''' </summary>
    Public Shared Function isValidConfigFile(fileName As String) As Boolean
        Try
            Dim xmlConfigDoc As New Xml.XmlDocument
            xmlConfigDoc.Load(fileName)
            Dim xmlHelper As New XMLParser
            Dim elements As List(Of Xml.XmlElement) = xmlHelper.findElements(xmlConfigDoc, GlobalApp.XmlConnElementName)

            If elements Is Nothing Then
                Return False
            Else
                Return elements.Count > 0
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Overwrites the application's settings file with the text of the given file, re-encoded as
    ''' UTF-8, without checking its contents. GlobalApp.Connections is not refreshed here, and any
    ''' IO error gives False.
    ''' </summary>
    Public Shared Function useConfigFile(fileName As String) As Boolean
        Try
            Dim content As String = IO.File.ReadAllText(fileName)
            IO.File.WriteAllText(IO.Path.Combine(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName), content, System.Text.Encoding.UTF8)
            Return True
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reads the same file three times, once per section; each reader fills only its own GlobalApp
    ''' values.
    ''' </summary>
    Public Sub LoadSettings()
        readConnections()
        readUserSettings()
        readApplicationSettings()

    End Sub

    Public Sub ReloadConnections()
        readConnections()
    End Sub

    Private Function readConnections() As Boolean
        ' Clearing first means a reload replaces the list rather than appending duplicates.
        If GlobalApp.Connections IsNot Nothing Then GlobalApp.Connections.Clear()
        Dim modified As Boolean = False

        Dim xDoc As Xml.XmlDocument = parser.ExistCreateAndLoadXMLDoc(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        Dim xElements As List(Of Xml.XmlElement) = parser.findElements(xDoc, GlobalApp.XmlConnElementName)

        For Each elem As Xml.XmlElement In xElements

            Dim st As String = elem.InnerText
            ' Text containing "data source" in any case is taken as an unencrypted string: it is
            ' encrypted back into the file and kept plain in memory. Anything else is treated as
            ' encrypted and decrypted.
            If st.ToLower.Contains("data source") Then
                elem.FirstChild.InnerText = EncryptUtils.EncryptString128Bit(st)
                modified = True
            Else
                st = EncryptUtils.DecryptString128Bit(st)
            End If

            ' Adds a 120-second timeout when none is present: "Data Source=s;Initial Catalog=d"
            ' becomes "Data Source=s;Initial Catalog=d;Connection Timeout=120", while a string
            ' already ending in ";" gets only "Connection Timeout=120" appended. The file copy is
            ' then re-encrypted.
            If hasPart(st, "Connection Timeout") = False Then
                st = st.Trim()
                If st.EndsWith(";") = False Then
                    st = st & ";Connection Timeout=120"
                Else
                    st = st & "Connection Timeout=120"
                End If
                elem.FirstChild.InnerText = EncryptUtils.EncryptString128Bit(st)
                modified = True
            End If

            Dim item As New BraletixConnection
            item.ConnectionString = st
            item.ClientID = elem.GetAttribute("ClientId")
            item.isSelected = CBool(elem.GetAttribute("isSelected"))

            GlobalApp.Connections.Add(item)
        Next

        ' The document is saved once, and only if some entry was rewritten above.
        If modified = True Then
            xDoc.Save(GlobalApp.XmlConnectionFilePath & IO.Path.DirectorySeparatorChar & GlobalApp.XmlConnectionFileName)
        End If

        ' An ActiveConnection that is already set is left as is. Otherwise the first entry flagged
        ' isSelected wins, and if none is flagged the first entry is used.
        If GlobalApp.Connections.Count > 0 AndAlso GlobalApp.ActiveConnection Is Nothing Then
            For Each cnn As BraletixConnection In GlobalApp.Connections
                If cnn.isSelected = True Then
                    GlobalApp.ActiveConnection = cnn
                    Exit For
                End If
            Next

            If GlobalApp.ActiveConnection Is Nothing Then GlobalApp.ActiveConnection = GlobalApp.Connections(0)
        End If

    End Function

    ''' <summary>
    ''' Splits on semicolons and checks each part for a case-sensitive prefix, so "a=b;Connection
    ''' Timeout=30" matches but "connection timeout=30" does not.
    ''' </summary>
    Private Function hasPart(cnn As String, checkpart As String) As Boolean
        Dim parts As String() = cnn.Split(";")
        For i As Integer = 0 To parts.Length - 1
            If parts(i).StartsWith(checkpart) Then Return True
        Next
        Return False
    End Function

    Private Function readUserSettings() As Boolean
        Dim xDoc As Xml.XmlDocument = parser.ExistCreateAndLoadXMLDoc(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        Dim xElements As List(Of Xml.XmlElement) = parser.findElements(xDoc, GlobalApp.XmlUserSettingsElementName)
        Dim xElem As Xml.XmlElement = Nothing

        ' Only the first user settings element is read.
        If xElements.Count > 0 Then
            xElem = xElements(0)
        End If

        Dim tmp As String = String.Empty
        Dim strName As String = String.Empty

        If xElem IsNot Nothing Then
            For i As Integer = 0 To xElem.ChildNodes.Count - 1
                strName = xElem.ChildNodes(i).Name.ToLower()
                ' Child names are compared in lower case, so WindowState, Width and Height match
                ' in any casing; unknown children are ignored.
                If strName = "windowstate" Then
                    If String.IsNullOrEmpty(xElem.ChildNodes(i).InnerText) Then
                        GlobalApp.UsWindowState = "Normal"
                    Else
                        GlobalApp.UsWindowState = xElem.ChildNodes(i).InnerText
                    End If
                ElseIf strName = "width" Then
                    If String.IsNullOrEmpty(xElem.ChildNodes(i).InnerText) Then
                        GlobalApp.UsWidth = defaultWidth
                    Else
                        Try
                            ' The text is converted implicitly on assignment; a non-numeric value
                            ' throws and falls back to the default width.
                            GlobalApp.UsWidth = xElem.ChildNodes(i).InnerText
                        Catch ex As Exception
                            GlobalApp.UsWidth = defaultWidth
                        End Try
                    End If
                ElseIf strName = "height" Then
                    If String.IsNullOrEmpty(xElem.ChildNodes(i).InnerText) Then
                        GlobalApp.UsHeight = defaultHeight
                    Else
                        Try
                            GlobalApp.UsHeight = xElem.ChildNodes(i).InnerText
                        Catch ex As Exception
                            GlobalApp.UsHeight = defaultHeight
                        End Try
                    End If
                End If
            Next
            Return True
        Else
            ' With no user settings element, the parser is asked to create default ones, GlobalApp
            ' values stay untouched, and False is returned.
            parser.CreateDefaultUserSettingsElement(xDoc)
            Return False
        End If

    End Function

    Public Function readApplicationSettings() As Boolean
        Dim xDoc As Xml.XmlDocument = parser.ExistCreateAndLoadXMLDoc(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        Dim xElements As List(Of Xml.XmlElement) = parser.findElements(xDoc, GlobalApp.XmlApplicationSettingsElementName)
        Dim xElem As Xml.XmlElement = Nothing

        If xElements.Count > 0 Then
            xElem = xElements(0)
        End If

        Dim tmp As String = String.Empty
        Dim strName As String = String.Empty

        If xElem IsNot Nothing Then
            For i As Integer = 0 To xElem.ChildNodes.Count - 1
                strName = xElem.ChildNodes(i).Name.ToLower()
                If strName = "licensee" Then
                    GlobalApp.ConnLicensee = xElem.ChildNodes(i).InnerText
                ElseIf strName = "logdirectory" Then
                    GlobalApp.LogDirectory = xElem.ChildNodes(i).InnerText
                ElseIf strName = "senderror" Then

                    ' TryParse writes straight into AppsSendError; empty or non-Boolean text
                    ' leaves it False.
                    If (Not String.IsNullOrEmpty(xElem.ChildNodes(i).InnerText)) AndAlso Boolean.TryParse(xElem.ChildNodes(i).InnerText, GlobalApp.AppsSendError) Then

                    Else
                        GlobalApp.AppsSendError = False
                    End If
                ElseIf strName = "senderrortoemail" Then
                    GlobalApp.AppsSendErrorToEmail = xElem.ChildNodes(i).InnerText
                End If
            Next
            Return True
        Else
            ' Missing application settings are handled like missing user settings: defaults are
            ' created and False is returned.
            parser.CreateDefaultApplicationSettingsElement(xDoc)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Always returns True; user settings are written first, then application settings.
    ''' </summary>
    Public Function SaveSettings() As Boolean
        saveUserSettings()
        saveAppSettings()
        Return True
    End Function

    ''' <summary>
    ''' Appends a new connection element under the document root, with ClientId and isSelected
    ''' attributes and an encrypted connectionString child, then saves. Existing ClientIds are not
    ''' checked, and GlobalApp.Connections is not changed.
    ''' </summary>
    Public Sub addConnection(cnn As BraletixConnection)
        Dim xDoc As Xml.XmlDocument = parser.ExistCreateAndLoadXMLDoc(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        Dim root As Xml.XmlElement = xDoc.DocumentElement

        Dim elem As Xml.XmlElement = xDoc.CreateElement(GlobalApp.XmlConnElementName)
        elem.SetAttribute("ClientId", cnn.ClientID)
        elem.SetAttribute("isSelected", cnn.isSelected)
        Dim celem As Xml.XmlElement = xDoc.CreateElement("connectionString")
        celem.InnerText = EncryptUtils.EncryptString128Bit(cnn.ConnectionString)
        elem.AppendChild(celem)
        root.AppendChild(elem)
        xDoc.Save(GlobalApp.XmlConnectionFilePath & IO.Path.DirectorySeparatorChar & GlobalApp.XmlConnectionFileName)
    End Sub

    ''' <summary>
    ''' Finds the first element whose ClientId equals oldClientID, renames it and replaces the
    ''' encrypted string in its first child node. isSelected is left alone, and the file is saved
    ''' even when nothing matched.
    ''' </summary>
    Public Sub updateConnection(cnn As BraletixConnection, oldClientID As String)
        Dim xDoc As Xml.XmlDocument = parser.ExistCreateAndLoadXMLDoc(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        Dim xElements As List(Of Xml.XmlElement) = parser.findElements(xDoc, GlobalApp.XmlConnElementName)
        For Each elem As Xml.XmlElement In xElements
            If elem.GetAttribute("ClientId") = oldClientID Then
                elem.SetAttribute("ClientId", cnn.ClientID)
                elem.FirstChild.InnerText = EncryptUtils.EncryptString128Bit(cnn.ConnectionString)
                Exit For
            End If
        Next
        xDoc.Save(GlobalApp.XmlConnectionFilePath & IO.Path.DirectorySeparatorChar & GlobalApp.XmlConnectionFileName)
    End Sub

    ''' <summary>
    ''' Removes the first element whose ClientId matches from the document element and saves; with
    ''' no match the file is rewritten unchanged.
    ''' </summary>
    Public Sub deleteConnection(cnn As BraletixConnection)
        Dim xDoc As Xml.XmlDocument = parser.ExistCreateAndLoadXMLDoc(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        Dim xElements As List(Of Xml.XmlElement) = parser.findElements(xDoc, GlobalApp.XmlConnElementName)
        Dim root As Xml.XmlElement = xDoc.DocumentElement
        For Each elem As Xml.XmlElement In xElements
            If elem.GetAttribute("ClientId") = cnn.ClientID Then
                root.RemoveChild(elem)
                Exit For
            End If
        Next
        xDoc.Save(GlobalApp.XmlConnectionFilePath & IO.Path.DirectorySeparatorChar & GlobalApp.XmlConnectionFileName)
    End Sub

    ''' <summary>
    ''' Marks every element with the given ClientId as selected and every other one as not, so a
    ''' later readConnections with no active connection picks it.
    ''' </summary>
    Public Sub saveActiveConnection(cnn As BraletixConnection)
        Dim xDoc As Xml.XmlDocument = parser.ExistCreateAndLoadXMLDoc(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        Dim xElements As List(Of Xml.XmlElement) = parser.findElements(xDoc, GlobalApp.XmlConnElementName)
        For Each elem As Xml.XmlElement In xElements
            If elem.GetAttribute("ClientId") = cnn.ClientID Then
                elem.SetAttribute("isSelected", "true")
            Else
                elem.SetAttribute("isSelected", "false")
            End If
        Next
        xDoc.Save(GlobalApp.XmlConnectionFilePath & IO.Path.DirectorySeparatorChar & GlobalApp.XmlConnectionFileName)
    End Sub

    ''' <summary>
    ''' Each value is written only when its text is non-empty; this method itself does not call
    ''' Save.
    ''' </summary>
    Public Function saveUserSettings() As Boolean
        Dim xDoc As Xml.XmlDocument = parser.ExistCreateAndLoadXMLDoc(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        If Not String.IsNullOrEmpty(GlobalApp.UsUsername) Then
            parser.UpdateElementByTag(xDoc, GlobalApp.XmlUserSettingsElementName, "Username", GlobalApp.UsUsername)
        End If
        If Not String.IsNullOrEmpty(GlobalApp.UsWindowState) Then
            parser.UpdateElementByTag(xDoc, GlobalApp.XmlUserSettingsElementName, "WindowState", GlobalApp.UsWindowState)
        End If
        If Not String.IsNullOrEmpty(GlobalApp.UsWidth.ToString) Then
            parser.UpdateElementByTag(xDoc, GlobalApp.XmlUserSettingsElementName, "Width", GlobalApp.UsWidth.ToString)
        End If
        If Not String.IsNullOrEmpty(GlobalApp.UsHeight.ToString) Then
            parser.UpdateElementByTag(xDoc, GlobalApp.XmlUserSettingsElementName, "Height", GlobalApp.UsHeight.ToString)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The file entry is updated only when GlobalApp already holds a licensee, but
    ''' GlobalApp.ConnLicensee takes the new value in either case.
    ''' </summary>
    Public Sub saveConnLicensee(Licensee As String)
        Dim xDoc As Xml.XmlDocument = parser.ExistCreateAndLoadXMLDoc(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        If Not String.IsNullOrEmpty(GlobalApp.ConnLicensee) Then
            parser.UpdateElementByTag(xDoc, GlobalApp.XmlApplicationSettingsElementName, "Licensee", Licensee)
        End If
        xDoc.Save(GlobalApp.XmlConnectionFilePath & IO.Path.DirectorySeparatorChar & GlobalApp.XmlConnectionFileName)

        GlobalApp.ConnLicensee = Licensee
    End Sub

    Public Function saveAppSettings() As Boolean
        Dim xDoc As Xml.XmlDocument = parser.ExistCreateAndLoadXMLDoc(GlobalApp.XmlConnectionFilePath, GlobalApp.XmlConnectionFileName)
        If Not String.IsNullOrEmpty(GlobalApp.ConnLicensee) Then
            parser.UpdateElementByTag(xDoc, GlobalApp.XmlApplicationSettingsElementName, "Licensee", GlobalApp.ConnLicensee)
        End If
        If Not String.IsNullOrEmpty(GlobalApp.LogDirectory) Then
            parser.UpdateElementByTag(xDoc, GlobalApp.XmlApplicationSettingsElementName, "LogDirectory", GlobalApp.LogDirectory)
        End If
        ' The Boolean converts to "True" or "False", never an empty string, so SendError is always
        ' written; SendErrorToEmail is written unconditionally too.
        If Not String.IsNullOrEmpty(GlobalApp.AppsSendError) Then
            parser.UpdateElementByTag(xDoc, GlobalApp.XmlApplicationSettingsElementName, "SendError", GlobalApp.AppsSendError.ToString)
        End If
        parser.UpdateElementByTag(xDoc, GlobalApp.XmlApplicationSettingsElementName, "SendErrorToEmail", GlobalApp.AppsSendErrorToEmail)
        Return True
    End Function

End Class
