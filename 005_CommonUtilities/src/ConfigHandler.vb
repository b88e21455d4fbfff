' Reads application settings through ConfigurationManager, and edits settings by loading, changing
' and saving the config XML directly. ForRequestMonitor chooses between the entry assembly's
' config file and the request monitor's config file. PropertyID is kept in a shared field that
' falls back to "1"; GetConfigValue answers that key from the field, and WriteSetting refreshes
' the field. UpdateConfigValue stores values in a private CacheSimple, which none of the readers
' here consult.
Imports System.Configuration
Imports System.Reflection
Imports System.Xml
Imports System.IO
Imports System.Diagnostics


Public Class ConfigHandler
    Private Shared _cs As New CacheSimple()
    Public Shared _PropertyID As String = GetPropertyID()
    Public Shared Function GetConfigValue(Of T)(key As String, defaultValue As T) As T

        Try
            Dim value As Object

            ' PropertyID skips AppSettings, so a value saved by WriteSetting is returned without
            ' reloading the configuration.
            If (Not key.Equals("PropertyID")) Then
                value = ReadSetting(key)
            Else
                value = _PropertyID
            End If
            If value Is Nothing Then
                ' You provided a default value, otherwise null able
                Return defaultValue
            End If
            ' ChangeType turns the stored string into T, so "15" becomes 15 for Integer; a value
            ' that cannot convert, such as "abc", throws, and the catch returns defaultValue.
            Return DirectCast(Convert.ChangeType(value, GetType(T)), T)
        Catch ex As Exception
            Return defaultValue
        End Try

    End Function
    Public Shared Function GetPropertyID() As String
        Try

            _PropertyID = ConfigurationManager.AppSettings("PropertyID")
            ' A missing or empty setting, or any failure while reading it, leaves the ID as "1".
            If (String.IsNullOrEmpty(_PropertyID)) Then
                _PropertyID = "1"
            End If
        Catch ex As Exception
            _PropertyID = "1"
        End Try

        Return _PropertyID
    End Function
    Public Shared Sub UpdateConfigValue(key As String, value As String)
        Try
            ' An existing entry is removed first, which also releases its expiry dependency,
            ' before the new value is stored; any exception is swallowed.
            If (_cs.CacheContains(key)) Then
                _cs.CacheRemove(key)
                _cs.CacheData(key, value)
            Else
                _cs.CacheData(key, value)
            End If
        Catch ex As Exception

        End Try

    End Sub
    Public Shared Function GetConfigValue(Of T)(key As String) As T
        ' Nothing becomes the default of T: 0 for Integer, False for Boolean, Nothing for String.
        Return GetConfigValue(Of T)(key, Nothing)
    End Function

    Public Shared Function ReadSetting(ByVal key As String) As String
        Return ConfigurationManager.AppSettings(key)
    End Function
    Public Shared Sub WriteSetting(ByVal key As String, ByVal value As String, Optional ForRequestMonitor As Boolean = False)
        Dim xmldoc As XmlDocument = loadConfigDocument()
        ' Any error inside this Try, including a missing appSettings section, is passed on to the
        ' caller, and the setting is then not written.
        Try

            ' The flag chooses both the file loaded here and the file saved below, so an edit
            ' never crosses from one config to the other.
            If ForRequestMonitor.Equals(False) Then
                xmldoc = loadConfigDocument()
            Else
                xmldoc = loadConfigDocumentRM()
            End If
            Dim rootNode As XmlNode = xmldoc.SelectSingleNode("//appSettings")
            If (rootNode Is Nothing) Then
                Throw New InvalidOperationException("appSettings section not found in config file.")
            End If
            ' The XPath begins with //, so it matches the first add element with this key anywhere
            ' in the document, not only under appSettings; a key containing a single quote makes
            ' the expression invalid.
            Dim aNode As XmlElement = rootNode.SelectSingleNode(String.Format("//add[@key='{0}']", key))
            If (aNode IsNot Nothing) Then
                ' update if key exists
                aNode.SetAttribute("value", value)
            Else
                ' create if new key
                aNode = xmldoc.CreateElement("add")
                aNode.SetAttribute("key", key)
                aNode.SetAttribute("value", value)
                rootNode.AppendChild(aNode)
            End If

            If ForRequestMonitor.Equals(False) Then
                xmldoc.Save(getConfigFilePath)
            Else
                xmldoc.Save(getConfigFilePathRM)
            End If

            ' Only a write to the main config refreshes the shared PropertyID; a request monitor
            ' write leaves it unchanged.
            If key.Equals("PropertyID") AndAlso ForRequestMonitor.Equals(False) Then
                _PropertyID = value
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Shared Function ReadSetting(ByVal key As String, ByVal value As String, Optional ForRequestMonitor As Boolean = False, Optional SingleNode As String = "//appSettings") As String


        Dim xmldoc As XmlDocument = loadConfigDocument()
        Dim sVal As String = String.Empty

        Try

            If ForRequestMonitor.Equals(False) Then
                xmldoc = loadConfigDocument()
            Else
                xmldoc = loadConfigDocumentRM()
            End If

            If SingleNode.Equals("//appSettings") Then

                Dim rootNode As XmlNode = xmldoc.SelectSingleNode(SingleNode)
                If (rootNode Is Nothing) Then
                    Throw New InvalidOperationException("appSettings section not found in config file.")
                End If
                Dim aNode As XmlElement = rootNode.SelectSingleNode(String.Format("//add[@key='{0}']", key))
                ' A missing key is added with the supplied value and saved, so value acts as a
                ' stored default: ReadSetting("Port", "80") on a file without Port writes Port=80
                ' and returns "80".
                If (aNode IsNot Nothing) Then
                    ' read if key exists
                    sVal = aNode.GetAttribute("value")
                Else
                    ' create if new key
                    aNode = xmldoc.CreateElement("add")
                    aNode.SetAttribute("key", key)
                    aNode.SetAttribute("value", value)
                    rootNode.AppendChild(aNode)
                    If ForRequestMonitor.Equals(False) Then
                        xmldoc.Save(getConfigFilePath)
                    Else
                        xmldoc.Save(getConfigFilePathRM)
                    End If
                    sVal = value
                End If

            ElseIf SingleNode.Equals("//runtime") Then
                Dim SingleNodeCheck As XmlNode = xmldoc.SelectSingleNode(SingleNode)
                ' Only //appSettings and //runtime do anything. When runtime is absent, a runtime
                ' element holding generatePublisherEvidence enabled="false" is appended to the
                ' document's last child and saved, and value is returned; if runtime exists, the
                ' result stays empty.
                If SingleNodeCheck Is Nothing Then
                    Dim generatePublisherEvidenceElement As XmlNode = xmldoc.CreateElement("runtime")
                    Dim generatePublisherEvidenceAttribute As XmlElement = xmldoc.CreateElement("generatePublisherEvidence")

                    generatePublisherEvidenceAttribute.SetAttribute("enabled", "false")
                    generatePublisherEvidenceElement.AppendChild(generatePublisherEvidenceAttribute)
                    xmldoc.LastChild.AppendChild(generatePublisherEvidenceElement)

                    If ForRequestMonitor.Equals(False) Then
                        xmldoc.Save(getConfigFilePath)
                    Else
                        xmldoc.Save(getConfigFilePathRM)
                    End If
                    sVal = value
                End If
            End If

        Catch ex As Exception
            ' Failures inside the Try, such as a missing appSettings section or a failed save,
            ' become an empty string; a missing file already throws at the first load above.
            sVal = String.Empty
        End Try

        Return sVal

    End Function

    Public Shared Sub RemoveSetting(ByVal key As String)
        Dim xmldoc As XmlDocument = loadConfigDocument()
        Dim rootNode As XmlNode = xmldoc.SelectSingleNode("//appSettings")
        Try
            If (rootNode Is Nothing) Then
                Throw New InvalidOperationException("appSettings section not found in config file.")
            End If
            ' SelectSingleNode returns Nothing for an absent key; the catch turns a
            ' NullReferenceException into a message naming the key, while a missing appSettings
            ' section surfaces as InvalidOperationException.
            rootNode.RemoveChild(rootNode.SelectSingleNode(String.Format("//add[@key='{0}']", key)))
            xmldoc.Save(getConfigFilePath)
        Catch e As NullReferenceException
            Throw New Exception(String.Format("The key {0} does not exist.", key), e)
        End Try
    End Sub

    Private Shared Function loadConfigDocument() As XmlDocument
        Try
            Dim xmldoc As New XmlDocument()
            xmldoc.Load(getConfigFilePath())
            Return xmldoc
        Catch e As FileNotFoundException
            ' Only a missing file gets this message; other load errors, such as malformed XML,
            ' pass through unchanged.
            Throw New Exception("No configuration file found.", e)
        End Try
    End Function

    Private Shared Function loadConfigDocumentRM() As XmlDocument
        Try
            Dim xmldoc As New XmlDocument()
            xmldoc.Load(getConfigFilePathRM())
            Return xmldoc
        Catch e As FileNotFoundException
            Throw New Exception("No configuration file found.", e)
        End Try
    End Function

    Private Shared Function getConfigFilePath() As String
        ' This is the entry executable's path plus .config, so Tool.exe gives Tool.exe.config.
        Return Assembly.GetEntryAssembly().Location & ".config"
    End Function

    Public Shared Function getConfigFilePathRM() As String
        ' Under the named debug hosting process, a fixed absolute path is used. Otherwise the path
        ' is built from the current directory, so it depends on where the process was started
        ' rather than where the executable lies.
        If (Process.GetCurrentProcess().ProcessName.ToLower().Equals("zenlafen.vshost")) Then
            Return "C:\DEV\BRAMEVEX.Net\BRAMEVEX Core\BRAMEVEX_RequestMonitor\bin\Debug\BRAMEVEX_RequestMonitor.exe.config"
        Else
            Return System.Environment.CurrentDirectory + "\..\RequestMonitor\bin\BRAMEVEX_RequestMonitor.exe.config"
        End If
    End Function

End Class
