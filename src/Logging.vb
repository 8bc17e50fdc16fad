Imports System.Text
Imports System.IO
Imports System.Security.AccessControl
Imports Microsoft.Win32

Module Logging

    Dim OpenedRegKey As RegistryKey
    Public TPKey As RegistryKey
    ''' <summary>
    ''' Positions of the product icons in Form1.ImageList, used by the Installed Products list.
    ''' </summary>
    Public Enum SoftwareListImageIndex
        errorcross = 1
        ezeepicon = 4
        tpdefault = 6
        vmwareverticon = 7
    End Enum


    ''' <summary>
    ''' Checks if the specified registry key exists in the given registry hive and view.
    ''' </summary>
    ''' <param name="RegistryHive">The registry hive to search within (e.g., HKEY_LOCAL_MACHINE, HKEY_CURRENT_USER).</param>
    ''' <param name="SubKey">The path to the subkey to check for existence.</param>
    ''' <param name="checkPermissions">Specifies whether write permissions are required when opening the subkey.</param>
    ''' <param name="requiredPermissions">The required permissions when opening the subkey.</param>
    ''' <param name="RegistryView">The registry view to use (32-bit or 64-bit) when searching for the subkey.</param>
    ''' <returns>True if the specified registry key exists, False otherwise.</returns>
    Public Function CheckIfRegKeyExist(ByVal RegistryHive As Microsoft.Win32.RegistryHive, ByVal SubKey As String, ByVal checkPermissions As Microsoft.Win32.RegistryKeyPermissionCheck, ByVal requiredPermissions As System.Security.AccessControl.RegistryRights, ByVal RegistryView As Microsoft.Win32.RegistryView) As Boolean
        Try
            ' The opened key stays referenced in the module field after the call.
            OpenedRegKey = RegistryKey.OpenBaseKey(RegistryHive, RegistryView).OpenSubKey(SubKey, checkPermissions, requiredPermissions)
            If OpenedRegKey Is Nothing Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            ' Any failure, such as denied access, also returns False. False therefore does not
            ' prove that the key is absent.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Checks if logging is enabled in a NLog configuration file.
    ''' </summary>
    ''' <param name="NLogConfigPath">The path to the NLog configuration file.</param>
    ''' <param name="ComponentName">Optional component name to check for specific logging settings.</param>
    ''' <returns>True if logging is enabled, False otherwise.</returns>
    Public Function CheckLoggingInNlogConfig(ByVal NLogConfigPath As String, Optional ByVal ComponentName As String = Nothing) As Boolean

        If IO.File.Exists(NLogConfigPath) Then
            Dim XMLConfig = New System.Xml.XmlDocument()
            ' Malformed XML throws from Load, and this function does not catch it.
            XMLConfig.Load(NLogConfigPath)

            If ComponentName IsNot Nothing Then
                ' With a component name, logging counts as enabled only if that component's own
                ' target exists.
                Dim componentTarget As String = "PlainFile_" & ComponentName
                For Each targetNode As System.Xml.XmlElement In XMLConfig.GetElementsByTagName("target")
                    If targetNode.GetAttribute("name") = componentTarget Then
                        Return True
                    End If
                Next
                Return False
            Else
                For Each element As System.Xml.XmlElement In XMLConfig.GetElementsByTagName("*")
                    ' The comparison is on the local name, ignoring case, so it matches with or
                    ' without the NLog namespace or a prefix.
                    If element.LocalName.Equals("logger", StringComparison.OrdinalIgnoreCase) AndAlso element.HasAttribute("writeTo") Then
                        Return True
                    End If
                Next
                Return False
            End If
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Enables logging in the specified NLog configuration file.
    ''' </summary>
    ''' <param name="ComponentName">The name of the component.</param>
    ''' <param name="TPLogDir">The directory for log files.</param>
    ''' <param name="NLogConfigPath">The path to the NLog configuration file.</param>
    ''' <param name="LoggerNamePattern">The pattern for the logger names. Default is "*".</param>
    Public Sub EnableLoggingInNLogConfig(ByVal ComponentName As String, ByVal TPLogDir As String, ByVal NLogConfigPath As String, Optional ByVal LoggerNamePattern As String = "*")
        Dim ComponentDir As String = Path.GetDirectoryName(NLogConfigPath)
        ' Nothing happens, not even the registry write, when the config's folder is missing.
        If Not String.IsNullOrEmpty(ComponentDir) AndAlso Directory.Exists(ComponentDir) Then
            ' The library is deployed before the config is written, so the component finds both
            ' when it next starts.
            If Not File.Exists(Path.Combine(ComponentDir, "NLog.dll")) Then ExtractNLogDll(ComponentDir)
            If File.Exists(NLogConfigPath) Then
                ChangeLoggingInNlogConfig(ComponentName, TPLogDir, NLogConfigPath, LoggerNamePattern)
            Else
                CreateNLogConfig(ComponentName, TPLogDir, NLogConfigPath, LoggerNamePattern)
            End If
            SaveLogPathToRegistry(TPLogDir)
        End If
    End Sub

    ''' <summary>
    ''' Disables logging in the specified NLog configuration file.
    ''' </summary>
    ''' <param name="NLogConfigPath">The path to the NLog configuration file.</param>
    ''' <param name="PersistentFile">Indicates whether to keep the NLog configuration file and only remove its logging nodes (default is False).</param>
    ''' <param name="DeleteNLogDll">Indicates whether to delete the NLog.dll file (default is False).</param>
    ''' <param name="ComponentName">Optional parameter specifying the component name.</param>
    Public Sub DisableLoggingInNLogConfig(ByVal NLogConfigPath As String, Optional ByVal PersistentFile As Boolean = False, Optional ByVal DeleteNLogDll As Boolean = False, Optional ByVal ComponentName As String = Nothing)
        If File.Exists(NLogConfigPath) Then

            If ComponentName IsNot Nothing Then
                Dim XMLConfig = New System.Xml.XmlDocument()
                XMLConfig.Load(NLogConfigPath)

                Dim componentTarget As String = "PlainFile_" & ComponentName

                ' Delete the <target> node
                For Each targetNode As System.Xml.XmlElement In XMLConfig.GetElementsByTagName("target")
                    If targetNode.GetAttribute("name") = componentTarget Then
                        targetNode.ParentNode.RemoveChild(targetNode)
                        Exit For
                    End If
                Next

                ' Delete corresponding logger nodes (nodes where the 'writeTo' attribute matches)
                For Each loggerNode As System.Xml.XmlElement In XMLConfig.GetElementsByTagName("logger")
                    If loggerNode.GetAttribute("writeTo") = componentTarget Then
                        loggerNode.ParentNode.RemoveChild(loggerNode)
                        Exit For
                    End If

                Next

                ' Delete all target nodes for normal log files (nodes with the name "plainfile")
                For Each targetNode As Xml.XmlElement In XMLConfig.GetElementsByTagName("target")
                    If targetNode.GetAttribute("name") = "PlainFile" Then
                        targetNode.ParentNode.RemoveChild(targetNode)
                        Exit For
                    End If
                Next

                ' Delete all logger nodes for normal log files (nodes with the 'writeTo' attribute for plainFile)
                For Each loggerNode As Xml.XmlElement In XMLConfig.GetElementsByTagName("logger")
                    If loggerNode.GetAttribute("writeTo") = "PlainFile" Then
                        loggerNode.ParentNode.RemoveChild(loggerNode)
                        Exit For
                    End If
                Next

                ' Remove the logger section if it contains no targets
                If XMLConfig.GetElementsByTagName("target").Count = 0 Then
                    ' Once no target of any kind remains, the file either keeps only its nlog root
                    ' or is deleted.
                    If PersistentFile Then
                        ' Remove the nlog node and the variables from the config file
                        Dim namespaceManager As New System.Xml.XmlNamespaceManager(New System.Xml.NameTable())
                        namespaceManager.AddNamespace("ns", "http://www.nlog-project.org/schemas/NLog.xsd")
                        Dim rulesNode As System.Xml.XmlNode = XMLConfig.SelectSingleNode("ns:nlog/ns:rules", namespaceManager)
                        Dim targetsNode As System.Xml.XmlNode = XMLConfig.SelectSingleNode("ns:nlog/ns:targets", namespaceManager)
                        Dim variableNode As System.Xml.XmlNode = XMLConfig.SelectSingleNode("ns:nlog/ns:variable", namespaceManager)

                        If rulesNode IsNot Nothing Then
                            rulesNode.ParentNode.RemoveChild(rulesNode)
                        End If
                        If targetsNode IsNot Nothing Then
                            targetsNode.ParentNode.RemoveChild(targetsNode)
                        End If
                        ' Only the first variable element is examined. It is removed only if its
                        ' markup mentions LogDirectory, so other variables are kept.
                        If variableNode IsNot Nothing AndAlso variableNode.OuterXml.Contains("LogDirectory") Then
                            variableNode.ParentNode.RemoveChild(variableNode)
                        End If

                        XMLConfig.Save(NLogConfigPath)
                    Else
                        File.Delete(NLogConfigPath)
                    End If
                Else
                    XMLConfig.Save(NLogConfigPath)
                End If

            Else
                ' Without a component name, all rules and targets are removed regardless of which
                ' component they belong to.
                If PersistentFile Then
                    ' Remove the nlog node and the variables from the config file
                    Dim namespaceManager As New System.Xml.XmlNamespaceManager(New System.Xml.NameTable())
                    namespaceManager.AddNamespace("ns", "http://www.nlog-project.org/schemas/NLog.xsd")
                    Dim XMLConfig = New System.Xml.XmlDocument()
                    XMLConfig.Load(NLogConfigPath)

                    Dim rulesNode As System.Xml.XmlNode = XMLConfig.SelectSingleNode("ns:nlog/ns:rules", namespaceManager)
                    Dim targetsNode As System.Xml.XmlNode = XMLConfig.SelectSingleNode("ns:nlog/ns:targets", namespaceManager)
                    Dim variableNode As System.Xml.XmlNode = XMLConfig.SelectSingleNode("ns:nlog/ns:variable", namespaceManager)

                    If rulesNode IsNot Nothing Then
                        rulesNode.ParentNode.RemoveChild(rulesNode)
                    End If
                    If targetsNode IsNot Nothing Then
                        targetsNode.ParentNode.RemoveChild(targetsNode)
                    End If
                    If variableNode IsNot Nothing AndAlso variableNode.OuterXml.Contains("LogDirectory") Then
                        variableNode.ParentNode.RemoveChild(variableNode)
                    End If

                    XMLConfig.Save(NLogConfigPath)
                Else
                    If File.Exists(NLogConfigPath) Then
                        ' Delete the NLog config file
                        File.Delete(NLogConfigPath)
                    End If
                End If
            End If
        End If
        ' This runs even when the config file does not exist. A failed delete is reported in the
        ' status strip and not thrown.
        If DeleteNLogDll Then
            Dim nlogDll As String = IO.Path.Combine(Path.GetDirectoryName(NLogConfigPath), "NLog.dll")
            If IO.File.Exists(nlogDll) Then
                Try
                    IO.File.Delete(nlogDll)
                Catch ex As Exception
                    Form1.TS_TPLoggingError.Visible = True
                    Form1.TS_TPLoggingError.Text = "Error: [DisableLoggingInNLogConfig] " & ex.Message
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Extracts the NLog.dll file to the specified target directory.
    ''' </summary>
    ''' <param name="TargetDirectory">The directory where the NLog.dll file will be extracted.</param>
    Private Sub ExtractNLogDll(ByVal TargetDirectory As String)
        Try
            Dim nlogDll As String = IO.Path.Combine(TargetDirectory, "NLog.dll")

            If Directory.Exists(TargetDirectory) Then
                Dim nlogBytes As Byte() = My.Resources.NLog
                ' An empty or missing resource writes nothing rather than an empty DLL.
                If nlogBytes IsNot Nothing AndAlso nlogBytes.Length > 0 Then
                    IO.File.WriteAllBytes(nlogDll, nlogBytes)
                End If
            End If
        Catch ex As Exception
            ' Errors are only shown in the status strip. The caller continues and writes the
            ' config even if the DLL could not be written.
            Form1.TS_TPLoggingError.Visible = True
            Form1.TS_TPLoggingError.Text = "Error: [ExtractNLogDll] " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Modifies the NLog configuration file to enable logging for a component. Updates the NLog configuration with a new target for logging and a rule to direct logger output to the target.
    ''' </summary>
    ''' <param name="ComponentName">The name of the component for which logging is being enabled.</param>
    ''' <param name="TPLogDir">The directory where log files will be stored.</param>
    ''' <param name="NLogConfigPath">The path to the NLog configuration file that needs to be modified.</param>
    ''' <param name="LoggerNamePattern">The pattern for matching logger names. Defaults to "*".</param>
    Public Sub ChangeLoggingInNlogConfig(ByVal ComponentName As String, ByVal TPLogDir As String, ByVal NLogConfigPath As String, Optional ByVal LoggerNamePattern As String = "*")
        Dim targetNamespace As String = "http://www.nlog-project.org/schemas/NLog.xsd"
        Dim componentTarget As String = "PlainFile_" & ComponentName

        Dim namespaceManager As New System.Xml.XmlNamespaceManager(New System.Xml.NameTable())
        namespaceManager.AddNamespace("ns", targetNamespace)

        Dim XMLConfig = New System.Xml.XmlDocument()
        XMLConfig.Load(NLogConfigPath)
        Dim nlogNode As Xml.XmlNode = XMLConfig.SelectSingleNode("ns:nlog", namespaceManager)

        ' The ns: queries only match an nlog root in the NLog schema namespace. A root without
        ' that namespace leaves nlogNode Nothing, and the file is saved unchanged.
        If nlogNode IsNot Nothing Then
            Dim targetNode As Xml.XmlElement
            Dim variableNode As Xml.XmlElement = Nothing
            Dim targetsNode As Xml.XmlNode
            Dim rulesNode As Xml.XmlNode

            ' Delete existing <target> and <logger> nodes for a component
            For Each element As Xml.XmlElement In XMLConfig.GetElementsByTagName("target")
                ' The existing component target and logger are removed first, so re-enabling
                ' replaces them instead of adding duplicates.
                If element.GetAttribute("name") = componentTarget Then
                    element.ParentNode.RemoveChild(element)
                    ' The list returned by GetElementsByTagName is live. Enumeration stops right
                    ' after a removal, so only the first match is removed per call.
                    Exit For
                End If
            Next
            For Each element As Xml.XmlElement In XMLConfig.GetElementsByTagName("logger")
                If element.GetAttribute("writeTo") = componentTarget Then
                    element.ParentNode.RemoveChild(element)
                    Exit For
                End If
            Next

            ' Delete all target nodes for normal log files (nodes with the name "plainfile")
            For Each targetNode In XMLConfig.GetElementsByTagName("target")
                ' The generic PlainFile target and its logger are dropped as well, so only the
                ' component's own file target writes logs.
                If targetNode.GetAttribute("name") = "PlainFile" Then
                    targetNode.ParentNode.RemoveChild(targetNode)
                    Exit For
                End If
            Next

            ' Delete all logger nodes for normal log files (nodes with the 'writeTo' attribute for plainFile)
            For Each plainLoggerNode As Xml.XmlElement In XMLConfig.GetElementsByTagName("logger")
                If plainLoggerNode.GetAttribute("writeTo") = "PlainFile" Then
                    plainLoggerNode.ParentNode.RemoveChild(plainLoggerNode)
                    Exit For
                End If
            Next

            'Find the existing <variable> node for the log path
            For Each element As Xml.XmlElement In XMLConfig.GetElementsByTagName("variable")
                If element.GetAttribute("name") = "LogDirectory" Then
                    variableNode = element
                    Exit For
                End If
            Next

            'If the <variable> node doesn't exist, create it
            If variableNode Is Nothing Then
                ' The element is created in the NLog namespace so later ns: queries and NLog
                ' itself find it.
                variableNode = XMLConfig.CreateElement("variable", targetNamespace)
                variableNode.SetAttribute("name", "LogDirectory")
                nlogNode.AppendChild(variableNode)
            End If

            ' Ensure the <variable> node has the correct value
            variableNode.SetAttribute("value", TPLogDir + "\")

            'Get the <targets> node and check if it exists
            targetsNode = XMLConfig.SelectSingleNode("ns:nlog/ns:targets", namespaceManager)
            If targetsNode Is Nothing Then
                targetsNode = XMLConfig.CreateElement("targets", targetNamespace)
                ' A new targets element is created with async="True", matching the layout written
                ' by CreateNLogConfig.
                CType(targetsNode, Xml.XmlElement).SetAttribute("async", "True")
                nlogNode.AppendChild(targetsNode)
            End If

            ' Create and append the new target node
            targetNode = XMLConfig.CreateElement("target", targetNamespace)
            targetNode.SetAttribute("type", "File")
            targetNode.SetAttribute("name", componentTarget)
            targetNode.SetAttribute("layout", "[${longdate}]    [${threadid:fixedLength=True:padding=5}]    [${uppercase:${level:fixedLength=True:padding=5}}] [${logger}] ${message} ${exception:format=toString}")
            ' The file name is built from the LogDirectory variable, so changing the folder only
            ' needs the variable value updated.
            targetNode.SetAttribute("fileName", "${LogDirectory}/" & ComponentName & ".log")
            targetNode.SetAttribute("archiveFileName", "${LogDirectory}/archives/${shortdate}." & ComponentName & ".log")
            ' Files are archived above 10240000 bytes (about 9.77 MiB) and also daily. At most 10
            ' archive files are kept in the archives subfolder.
            targetNode.SetAttribute("archiveAboveSize", "10240000")
            targetNode.SetAttribute("maxArchiveFiles", "10")
            targetNode.SetAttribute("keepFileOpen", "False")
            targetNode.SetAttribute("encoding", "iso-8859-2")
            targetNode.SetAttribute("archiveEvery", "Day")
            targetsNode.AppendChild(targetNode)

            'Get the <rules> node and check if it exists
            rulesNode = XMLConfig.SelectSingleNode("ns:nlog/ns:rules", namespaceManager)
            If rulesNode Is Nothing Then
                rulesNode = XMLConfig.CreateElement("rules", targetNamespace)
                nlogNode.AppendChild(rulesNode)
            End If

            ' Create and insert the new logger node
            Dim loggerNode As Xml.XmlElement = XMLConfig.CreateElement("logger", targetNamespace)
            ' The logger points at the component's own target name, which the check and disable
            ' routines search for.
            loggerNode.SetAttribute("name", LoggerNamePattern)
            loggerNode.SetAttribute("minlevel", "Trace")
            loggerNode.SetAttribute("writeTo", componentTarget)
            ' A specific pattern gets final="true": once a logger matches this rule, NLog
            ' processes no later rules for it. The catch-all "*" is left non-final so other rules
            ' still run.
            If Not LoggerNamePattern = "*" Then
                loggerNode.SetAttribute("final", "true")
            End If

            ' Insert the new logger before the catch-all logger (i.e., name="*")
            Dim catchAllFound As Boolean = False
            ' NLog evaluates rules in document order. A specific rule must come before the
            ' catch-all rule, or the catch-all would handle those loggers first.
            If Not LoggerNamePattern = "*" Then
                For Each element As Xml.XmlElement In XMLConfig.GetElementsByTagName("logger")
                    ' Only a catch-all inside the same rules element counts. Otherwise
                    ' InsertBefore would fail, because the reference node must be a child of
                    ' rulesNode.
                    If element.GetAttribute("name") = "*" AndAlso element.ParentNode Is rulesNode Then
                        rulesNode.InsertBefore(loggerNode, element)
                        catchAllFound = True
                        Exit For
                    End If
                Next
            End If

            ' If no catch-all logger is found, simply append the new logger
            If Not catchAllFound Then
                rulesNode.AppendChild(loggerNode)
            End If
        End If

        'Save the updated XML file
        XMLConfig.Save(NLogConfigPath)
    End Sub

    ''' <summary>
    ''' Creates a new NLog configuration file with the specified component name, log directory, and logger name pattern.
    ''' </summary>
    ''' <param name="ComponentName">The name of the component for which the NLog configuration is created.</param>
    ''' <param name="TPLogDir">The directory where log files will be stored.</param>
    ''' <param name="NLogConfigPath">The path to the NLog configuration file to be created.</param>
    ''' <param name="LoggerNamePattern">The pattern for matching logger names (default: "*").</param>
    Public Sub CreateNLogConfig(ByVal ComponentName As String, ByVal TPLogDir As String, ByVal NLogConfigPath As String, Optional ByVal LoggerNamePattern As String = "*")
        ' XmlTextWriter creates or overwrites the file. It is only called when the file does not
        ' exist.
        Dim XMLConfigWriter As New System.Xml.XmlTextWriter(NLogConfigPath, Encoding.UTF8)
        XMLConfigWriter.WriteStartDocument(True)
        XMLConfigWriter.Formatting = System.Xml.Formatting.Indented
        XMLConfigWriter.Indentation = 2
        XMLConfigWriter.WriteStartElement("nlog")
        ' Declaring the NLog namespace as default puts every element in it, so
        ' ChangeLoggingInNlogConfig can find them later with ns: queries.
        XMLConfigWriter.WriteAttributeString("xmlns", "http://www.nlog-project.org/schemas/NLog.xsd")
        ' The xsi prefix declared here is what binds the xsi:type attribute on the target.
        XMLConfigWriter.WriteAttributeString("xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        XMLConfigWriter.WriteAttributeString("xsi:schemaLocation", "http://www.nlog-project.org/schemas/NLog.xsd NLog.xsd")
        XMLConfigWriter.WriteAttributeString("autoReload", "true")
        XMLConfigWriter.WriteAttributeString("throwExceptions", "false")

        XMLConfigWriter.WriteStartElement("variable")
        XMLConfigWriter.WriteAttributeString("name", "LogDirectory")
        ' A trailing backslash is appended. For example, C:\Logs is stored as C:\Logs\.
        XMLConfigWriter.WriteAttributeString("value", TPLogDir + "\")
        XMLConfigWriter.WriteEndElement()

        XMLConfigWriter.WriteStartElement("targets")
        XMLConfigWriter.WriteAttributeString("async", "True")
        XMLConfigWriter.WriteStartElement("target")
        XMLConfigWriter.WriteAttributeString("xsi:type", "File")
        XMLConfigWriter.WriteAttributeString("name", "PlainFile_" & ComponentName)
        XMLConfigWriter.WriteAttributeString("layout", "[${longdate}]    [${threadid:fixedLength=True:padding=5}]    [${uppercase:${level:fixedLength=True:padding=5}}] [${logger}] ${message} ${exception:format=toString}")
        XMLConfigWriter.WriteAttributeString("fileName", "${LogDirectory}/" & ComponentName & ".log")
        XMLConfigWriter.WriteAttributeString("archiveFileName", "${LogDirectory}/archives/${shortdate}." & ComponentName & ".log")
        XMLConfigWriter.WriteAttributeString("archiveAboveSize", "10240000")
        XMLConfigWriter.WriteAttributeString("maxArchiveFiles", "10")
        XMLConfigWriter.WriteAttributeString("keepFileOpen", "False")
        XMLConfigWriter.WriteAttributeString("encoding", "iso-8859-2")
        XMLConfigWriter.WriteAttributeString("archiveEvery", "Day")
        XMLConfigWriter.WriteEndElement()
        XMLConfigWriter.WriteEndElement()

        XMLConfigWriter.WriteStartElement("rules")
        XMLConfigWriter.WriteStartElement("logger")
        XMLConfigWriter.WriteAttributeString("name", LoggerNamePattern)
        XMLConfigWriter.WriteAttributeString("minlevel", "Trace")
        XMLConfigWriter.WriteAttributeString("writeTo", "PlainFile_" & ComponentName)
        If Not LoggerNamePattern = "*" Then
            XMLConfigWriter.WriteAttributeString("final", "true")
        End If
        XMLConfigWriter.WriteEndElement()
        XMLConfigWriter.WriteEndElement()

        XMLConfigWriter.WriteEndDocument()
        XMLConfigWriter.Close()

    End Sub

    ''' <summary>
    ''' Checks if logging is enabled in a Serilog configuration file.
    ''' </summary>
    ''' <param name="SerilogConfigPath">The path to the Serilog configuration file.</param>
    ''' <returns>True if logging is enabled in the configuration, False otherwise.</returns>
    Public Function CheckLoggingInSerilogConfig(ByVal SerilogConfigPath As String) As Boolean
        If IO.File.Exists(SerilogConfigPath) Then
            Dim XMLConfig = New System.Xml.XmlDocument()
            XMLConfig.Load(SerilogConfigPath)

            ' Any add entry under appSettings counts as enabled, whatever its key.
            If XMLConfig.SelectSingleNode("configuration/appSettings/add") IsNot Nothing Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Enables logging for a Serilog component by modifying or creating a configuration file directly. 
    ''' If an existing Serilog configuration file is found, it will be modified; 
    ''' otherwise, a new configuration file will be created.
    ''' </summary>
    ''' <param name="TPLogDir">The directory where the log files should be stored for the Serilog logging.</param>
    ''' <param name="ComponentPath">The file system path to the Serilog component whose configuration is to be modified.</param>
    ''' <param name="ComponentName">The name of the Serilog component that requires logging to be enabled.</param>
    Public Sub EnableLoggingInSerilogConfig(ByVal TPLogDir As String, ByVal ComponentPath As String, ByVal ComponentName As String)
        ' The component's own .exe.config is the file edited. It is created if missing.
        If File.Exists(ComponentPath + ComponentName + ".exe.config") Then
            ChangeLoggingInSerilogConfig(TPLogDir, ComponentPath, ComponentName)
        Else
            CreateSerilogConfig(TPLogDir, ComponentPath, ComponentName)
        End If

        SaveLogPathToRegistry(TPLogDir)
    End Sub

    ''' <summary>
    ''' Disables logging for a Serilog component by removing the appSettings section from the configuration file.
    ''' </summary>
    ''' <param name="TPLogDir">The directory where the log files are stored (not used in this method but included for consistency).</param>
    ''' <param name="ComponentPath">The path to the Serilog component's configuration file.</param>
    ''' <param name="ComponentName">The name of the Serilog component.</param>
    ''' <param name="PersistentFile">Indicates whether to persist the configuration file by removing the appSettings section (default is False).</param>
    Public Sub DisableLoggingInSerilogConfig(ByVal TPLogDir As String, ByVal ComponentPath As String, ByVal ComponentName As String, Optional ByVal PersistentFile As Boolean = False)
        ' Persistent mode removes the whole appSettings section, including entries unrelated to
        ' logging. It saves only if the section was found.
        If PersistentFile Then
            Dim LogDocument As New System.Xml.XmlDocument()
            LogDocument.Load(ComponentPath + "\" + ComponentName + ".exe.config")

            Dim logNode As Xml.XmlNode = LogDocument.SelectSingleNode("configuration/appSettings")
            If Not logNode Is Nothing Then
                logNode.ParentNode.RemoveChild(logNode)
                LogDocument.Save(ComponentPath + ComponentName + ".exe.config")
            End If
        Else
            If File.Exists(ComponentPath + ComponentName + ".exe.config") Then
                File.Delete(ComponentPath + ComponentName + ".exe.config")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Modifies the configuration file for a Serilog component by updating or adding appSettings for file-based logging.
    ''' </summary>
    ''' <param name="TPLogDir">The directory where the log files are stored.</param>
    ''' <param name="ComponentPath">The path to the Serilog component's configuration file.</param>
    ''' <param name="ComponentName">The name of the Serilog component.</param>
    Public Sub ChangeLoggingInSerilogConfig(ByVal TPLogDir As String, ByVal ComponentPath As String, ByVal ComponentName As String)
        'Remove Serilog Logging from Config file if exist
        DisableLoggingInSerilogConfig(TPLogDir, ComponentPath, ComponentName, True)

        ' Load the configuration file
        Dim LogDocument As New System.Xml.XmlDocument()
        ' The disable call above leaves the file without appSettings, so the section below is
        ' always rebuilt from scratch.
        LogDocument.Load(ComponentPath + "\" + ComponentName + ".exe.config")

        ' Add appSettings for file logging for Serilog if it doesn't exist
        Dim logNode As Xml.XmlNode = LogDocument.SelectSingleNode("configuration/appSettings")

        If logNode Is Nothing Then
            ' The navigator's writer appends the new section as the last child of configuration.
            Dim xmlWriter As Xml.XmlWriter = LogDocument.SelectSingleNode("configuration").CreateNavigator().AppendChild()
            xmlWriter.WriteStartElement("appSettings")

            xmlWriter.WriteStartElement("add")
            xmlWriter.WriteAttributeString("key", "serilog:using:File")
            xmlWriter.WriteAttributeString("value", "Serilog.Sinks.File")
            xmlWriter.WriteEndElement()
            xmlWriter.WriteStartElement("add")
            ' This key declares the File sink. Its arguments follow as separate "File.<argument>"
            ' keys.
            xmlWriter.WriteAttributeString("key", "serilog:write-to:File")
            xmlWriter.WriteEndElement()
            xmlWriter.WriteStartElement("add")
            xmlWriter.WriteAttributeString("key", "serilog:write-to:File.outputTemplate")
            xmlWriter.WriteAttributeString("value", "{Timestamp:yyyy-MM-dd HH:mm:ss.fff} [{Level:u3}] {Message}{NewLine}{Exception}")
            xmlWriter.WriteEndElement()
            xmlWriter.WriteStartElement("add")
            xmlWriter.WriteAttributeString("key", "serilog:write-to:File.path")
            xmlWriter.WriteAttributeString("value", TPLogDir + "\" + ComponentName + ".log")
            xmlWriter.WriteEndElement()
            xmlWriter.WriteStartElement("add")
            xmlWriter.WriteAttributeString("key", "serilog:write-to:File.restrictedToMinimumLevel")
            xmlWriter.WriteAttributeString("value", "Verbose")
            xmlWriter.WriteEndElement()

            xmlWriter.WriteEndElement()
            ' Close finishes writing the section into the in-memory document. The document is then
            ' saved below.
            xmlWriter.Close()
        End If

        ' Save the modified configuration file
        LogDocument.Save(ComponentPath + ComponentName + ".exe.config")
    End Sub

    ''' <summary>
    ''' Creates a new configuration file for a Serilog component with file logging enabled.
    ''' </summary>
    ''' <param name="TPLogDir">The directory where the log files are stored.</param>
    ''' <param name="ComponentPath">The path to the Serilog component's configuration file.</param>
    ''' <param name="ComponentName">The name of the Serilog component.</param>
    Public Sub CreateSerilogConfig(ByVal TPLogDir As String, ByVal ComponentPath As String, ByVal ComponentName As String)
        ' This writes a complete config holding only the logging appSettings, replacing any file
        ' at this path.
        Dim XMLConfigWriter As New System.Xml.XmlTextWriter(ComponentPath + "\" + ComponentName + ".exe.config", System.Text.Encoding.UTF8)

        XMLConfigWriter.WriteStartDocument(True)
        XMLConfigWriter.Formatting = System.Xml.Formatting.Indented
        XMLConfigWriter.Indentation = 2

        XMLConfigWriter.WriteStartElement("configuration")
        XMLConfigWriter.WriteStartElement("appSettings")
        XMLConfigWriter.WriteStartElement("add")
        XMLConfigWriter.WriteAttributeString("key", "serilog:using:File")
        XMLConfigWriter.WriteAttributeString("value", "Serilog.Sinks.File")
        XMLConfigWriter.WriteEndElement()
        XMLConfigWriter.WriteStartElement("add")
        XMLConfigWriter.WriteAttributeString("key", "serilog:write-to:File")
        XMLConfigWriter.WriteEndElement()
        XMLConfigWriter.WriteStartElement("add")
        XMLConfigWriter.WriteAttributeString("key", "serilog:write-to:File.outputTemplate")
        XMLConfigWriter.WriteAttributeString("value", "{Timestamp:yyyy-MM-dd HH:mm:ss.fff} [{Level:u3}] {Message}{NewLine}{Exception}")
        XMLConfigWriter.WriteEndElement()
        XMLConfigWriter.WriteStartElement("add")
        XMLConfigWriter.WriteAttributeString("key", "serilog:write-to:File.path")
        XMLConfigWriter.WriteAttributeString("value", TPLogDir + "\" + ComponentName + ".log")
        XMLConfigWriter.WriteEndElement()
        XMLConfigWriter.WriteStartElement("add")
        XMLConfigWriter.WriteAttributeString("key", "serilog:write-to:File.restrictedToMinimumLevel")
        XMLConfigWriter.WriteAttributeString("value", "Verbose")
        XMLConfigWriter.WriteEndElement()

        XMLConfigWriter.WriteEndElement()
        XMLConfigWriter.WriteEndElement()
        XMLConfigWriter.WriteEndDocument()
        XMLConfigWriter.Close()
    End Sub

    ''' <summary>
    ''' Checks if logging is enabled in the Serilog JSON configuration file.
    ''' </summary>
    ''' <param name="JsonConfigPath">The path to the Serilog JSON configuration file.</param>
    ''' <returns>True if logging is enabled (i.e., "Serilog" section exists), False otherwise.</returns>
    Public Function CheckLoggingInSerilogJsonConfig(ByVal JsonConfigPath As String) As Boolean
        If File.Exists(JsonConfigPath) Then
            Dim JsonContent As String = File.ReadAllText(JsonConfigPath)
            ' This is a plain text search. The quoted key counts as enabled wherever it appears in
            ' the file, and the content is not parsed.
            Return JsonContent.Contains("""Serilog""")
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Enables logging for a Serilog component by modifying a JSON configuration file. 
    ''' If logging is already enabled, it disables the existing logging configuration before enabling it again.
    ''' </summary>
    ''' <param name="TPLogDir">The directory where the log files should be stored for the Serilog logging.</param>
    ''' <param name="JsonConfigPath">The file system path to the Serilog JSON configuration file that needs to be modified.</param>
    ''' <param name="ComponentName">The name of the Serilog component that requires logging to be enabled.</param>
    Public Sub EnableLoggingInSerilogJsonConfig(ByVal TPLogDir As String, ByVal JsonConfigPath As String, ByVal ComponentName As String)
        ' A missing file or one with no closing brace throws here. The error is shown in the
        ' status strip and the registry is not updated.
        Try
            ' First disable any existing logging configuration
            If CheckLoggingInSerilogJsonConfig(JsonConfigPath) Then
                ' Any existing section is removed first, so enabling twice does not leave two
                ' "Serilog" keys in the file.
                DisableLoggingInSerilogJsonConfig(JsonConfigPath)
            End If

            ' Read the existing JSON content
            Dim JsonContent As String = File.ReadAllText(JsonConfigPath)

            ' Create the Serilog configuration section
            Dim logDirSerilog As String = TPLogDir.Replace("\", "\\")
            ' The text up to the last closing brace, minus trailing whitespace, decides whether a
            ' comma is needed. For `{}` this is just `{` (length 1), so no comma is added. For `{
            ' "A": 1 }` it is `{ "A": 1`, so the section is prefixed with a comma.
            Dim textBeforeLastBrace As String = JsonContent.Substring(0, JsonContent.LastIndexOf("}")).TrimEnd()
            Dim prefix As String = If(textBeforeLastBrace.Length > 1, ",", "")

            ' Backslashes in the log folder are doubled for JSON escaping. For example, C:\Logs
            ' becomes `C:\\Logs\\Comp.log` in the path value.
            Dim serilogConfig As String = prefix & """Serilog"": {" & vbCrLf &
                "    ""Using"": [""Serilog.Sinks.File""]," & vbCrLf &
                "    ""WriteTo"": [{" & vbCrLf &
                "        ""Name"": ""File""," & vbCrLf &
                "        ""Args"": {" & vbCrLf &
                "            ""path"": """ & logDirSerilog & "\\" & ComponentName & ".log" & """," & vbCrLf &
                "            ""outputTemplate"": ""{Timestamp:yyyy-MM-dd HH:mm:ss.fff} [{Level:u3}] {Message}{NewLine}{Exception}""," & vbCrLf &
                "            ""restrictedToMinimumLevel"": ""Verbose""" & vbCrLf &
                "        }" & vbCrLf &
                "    }]" & vbCrLf &
                "  }"

            Dim lastBracket As Integer = JsonContent.LastIndexOf("}")
            If lastBracket >= 0 Then
                ' The section is spliced in just before the last closing brace, which is assumed
                ' to close the root object.
                JsonContent = JsonContent.Substring(0, lastBracket) & serilogConfig & vbCrLf & "}"
            End If

            ' Write the modified JSON content back to the file
            File.WriteAllText(JsonConfigPath, JsonContent)

            ' Save the log path to registry
            SaveLogPathToRegistry(TPLogDir)
        Catch ex As Exception
            Form1.TS_TPLoggingError.Visible = True
            Form1.TS_TPLoggingError.Text = "Error: [EnableLoggingInSerilogJsonConfig] " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Disables logging in the specified Serilog JSON configuration file.
    ''' </summary>
    ''' <param name="JsonConfigPath">The path to the Serilog configuration file (JSON format).</param>
    Public Sub DisableLoggingInSerilogJsonConfig(ByVal JsonConfigPath As String)
        Try
            If Not File.Exists(JsonConfigPath) Then Return

            Dim JsonContent As String = File.ReadAllText(JsonConfigPath)

            ' Find the Serilog section
            Dim serilogStartIndex As Integer = JsonContent.IndexOf("""Serilog""")
            ' The section is found by the first textual occurrence of the quoted key, not by
            ' parsing the JSON. Only that one section is removed per call.
            If serilogStartIndex < 0 Then Return

            ' Find the opening brace of the Serilog section
            Dim openBraceIndex As Integer = JsonContent.IndexOf("{", serilogStartIndex)
            If openBraceIndex < 0 Then Return

            ' Find the matching closing brace
            Dim braceCount As Integer = 0
            Dim inString As Boolean = False
            Dim closeBraceIndex As Integer = -1

            ' Brace counting starts at the section's own opening brace, so a count of 0 marks its
            ' matching close. Nested objects and arrays of objects inside the section are skipped
            ' over. If no match is found before the end of the text, the file is left untouched.
            For i As Integer = openBraceIndex To JsonContent.Length - 1
                Dim c As Char = JsonContent(i)

                If inString Then
                    ' Inside a string the escaped character is skipped, so `\"` does not end the
                    ' string and braces inside values such as the output template are not counted.
                    If c = "\"c AndAlso i + 1 < JsonContent.Length Then
                        ' Skip escaped characters
                        i += 1
                    ElseIf c = """"c Then
                        inString = False
                    End If
                Else
                    ' Braces are counted only outside strings. A `{` inside a quoted value must
                    ' not change the depth.
                    If c = """"c Then
                        inString = True
                    ElseIf c = "{"c Then
                        braceCount += 1
                    ElseIf c = "}"c Then
                        braceCount -= 1
                        If braceCount = 0 Then
                            closeBraceIndex = i
                            Exit For
                        End If
                    End If
                End If
            Next

            If closeBraceIndex < 0 Then Return

            ' Remove the Serilog section
            Dim preStartIndex As Integer = serilogStartIndex - 1

            ' Walk back over whitespace from the key. If the first other character is a comma, the
            ' cut starts at that comma so no stray separator is left. For example, in `{"A":1,
            ' "Serilog":{…}}` the text `, "Serilog":{…}` is removed and `{"A":1}` remains.
            While preStartIndex >= 0 AndAlso (JsonContent(preStartIndex) = " "c OrElse
                                      JsonContent(preStartIndex) = vbCr OrElse
                                      JsonContent(preStartIndex) = vbLf OrElse
                                      JsonContent(preStartIndex) = vbTab)
                preStartIndex -= 1
            End While
            If preStartIndex < 0 OrElse JsonContent(preStartIndex) <> ","c Then
                ' Fallback: the cut starts at the key itself, so a brace before it stays.
                preStartIndex = serilogStartIndex
            End If

            Dim postEndIndex As Integer = closeBraceIndex
            While postEndIndex + 1 < JsonContent.Length AndAlso
                  (JsonContent(postEndIndex + 1) = " "c OrElse
                   JsonContent(postEndIndex + 1) = vbCr OrElse
                   JsonContent(postEndIndex + 1) = vbLf OrElse
                   JsonContent(postEndIndex + 1) = vbTab)
                postEndIndex += 1
            End While
            ' A first key has no comma before it, so the comma after it goes with the section.
            If preStartIndex = serilogStartIndex AndAlso postEndIndex + 1 < JsonContent.Length AndAlso JsonContent(postEndIndex + 1) = ","c Then postEndIndex += 1

            ' The cut keeps everything before the separator and everything after the trailing
            ' whitespace that follows the closing brace.
            JsonContent = JsonContent.Substring(0, preStartIndex) & JsonContent.Substring(postEndIndex + 1)
            File.WriteAllText(JsonConfigPath, JsonContent)
        Catch ex As Exception
            Form1.TS_TPLoggingError.Visible = True
            Form1.TS_TPLoggingError.Text = "Error: [DisableLoggingInSerilogJsonConfig] " & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Saves the log path to the registry.
    ''' </summary>
    ''' <param name="TPLogDir">The log directory path to be saved in the registry.</param>
    Private Sub SaveLogPathToRegistry(ByVal TPLogDir As String)
        ' This writes to the 64-bit view of HKLM, which needs administrative rights. Failures go
        ' to the status strip and are not thrown.
        Try
            ' Ensure DalroTo key exists
            If TPKey Is Nothing Then
                ' CreateSubKey opens the key if it already exists, so this is harmless when it is
                ' present.
                RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64) _
                           .OpenSubKey("SOFTWARE", RegistryKeyPermissionCheck.ReadWriteSubTree, RegistryRights.CreateSubKey) _
                           .CreateSubKey("DalroTo")
            End If

            ' Write TPDULogPath to registry
            RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64) _
                           .OpenSubKey("SOFTWARE\DalroTo\", RegistryKeyPermissionCheck.ReadWriteSubTree, RegistryRights.SetValue) _
                           .SetValue("TPDULogPath", TPLogDir, RegistryValueKind.String)

        Catch ex As Exception
            Form1.TS_TPLoggingError.Visible = True
            Form1.TS_TPLoggingError.Text = "Error: [SaveLogPathToRegistry] " & ex.Message
        End Try

    End Sub
End Module
