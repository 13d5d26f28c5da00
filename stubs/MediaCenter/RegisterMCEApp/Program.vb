' Stand-in for Windows Media Center's registration tool, not the real one: "RegisterMCEApp [/u] /allusers FILE"
' adds (or with /u removes) the application of a registration file to (from) the store the stand-in host
' reads, Media Center/Registrations.xml in the common application data folder, with the file's path.
Imports System.IO
Imports System.Xml

Module Program

    Function Main(ByVal args() As String) As Integer
        Dim bolUnregister As Boolean = args.Any(Function(s) s.Equals("/u", StringComparison.OrdinalIgnoreCase))
        Dim strFile As String = args.LastOrDefault(Function(s) Not {"/u", "/allusers"}.Contains(s.ToLowerInvariant()))
        Try
            Dim xmlRegistration As New XmlDocument
            xmlRegistration.Load(strFile)
            Dim xmlApplication As XmlElement = xmlRegistration.DocumentElement
            Dim gidApplication As New Guid(xmlApplication.GetAttribute("id"))

            Dim strStore As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Media Center", "Registrations.xml")
            Dim xmlStore As New XmlDocument
            If File.Exists(strStore) Then
                xmlStore.Load(strStore)
            Else
                Directory.CreateDirectory(Path.GetDirectoryName(strStore))
                xmlStore.AppendChild(xmlStore.CreateElement("registrations"))
            End If
            For Each xmlRegistered As XmlElement In xmlStore.SelectNodes("registrations/application").Cast(Of XmlElement)().ToList()
                If New Guid(xmlRegistered.GetAttribute("id")) = gidApplication Then xmlStore.DocumentElement.RemoveChild(xmlRegistered)
            Next
            If Not bolUnregister Then
                Dim xmlRegistered As XmlElement = CType(xmlStore.ImportNode(xmlApplication, True), XmlElement)
                xmlRegistered.SetAttribute("registrationFile", Path.GetFullPath(strFile))
                xmlStore.DocumentElement.AppendChild(xmlRegistered)
            End If
            xmlStore.Save(strStore)
            Console.WriteLine(If(bolUnregister, "Unregistered ", "Registered ") & xmlApplication.GetAttribute("title") & " " & gidApplication.ToString("B"))
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("RegisterMCEApp: " & ex.Message)
            Return 1
        End Try
    End Function

End Module
