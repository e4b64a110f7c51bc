Imports System.Management
Imports System.Reflection
Imports System.IO
Imports System.Xml.Serialization
Imports System.Net.Sockets
Imports System.Text
Imports System.ComponentModel
Imports System.Net

Public Class ComputerInfo
    <DisplayName("Computer name")>
    <Category("Hardware")>
    Public Property ComputerName As String
    <DisplayName("Processor Id")>
    <Category("Hardware")>
    Public Property ProcessorId As String
    <DisplayName("OS")>
    <Category("Hardware")>
    Public Property OS As String
    <DisplayName("UUID")>
    <Category("Hardware")>
    Public Property UUID As String
    <DisplayName("Public IP")>
    <Category("Network")>
    Public Property PublicIP As String
    <DisplayName("Local IP")>
    <Category("Network")>
    Public Property NetAdapters As List(Of NetAdapter)
    <DisplayName("Name")>
    <Category("Application")>
    Public Property AppName As String
    <DisplayName("Version")>
    <Category("Application")>
    Public Property Version As String
    <DisplayName("User name")>
    <Category("Application")>
    Public Property UserName As String
    <DisplayName("Description")>
    <Category("Licence")>
    Public Property Description As String
    <DisplayName("Licences")>
    <Category("Licence")>
    Public Property Licence As List(Of LicenceClass)

    ''' <summary>
    ''' Runs the data gathering and the licence request off the caller's thread; its DoWork and
    ''' RunWorkerCompleted events are handled by the two methods below.
    ''' </summary>
    Private WithEvents BGW As New BackgroundWorker
    ''' <summary>
    ''' Work starts as soon as the object is constructed, so the properties stay Nothing until
    ''' LicenceReiceived is raised, and reading them earlier may show partly filled values.
    ''' </summary>
    Public Sub New()
        BGW.RunWorkerAsync()
    End Sub
    ''' <summary>
    ''' Raised when the background work ends, whether or not DoWork threw; the handler does not look
    ''' at e.Error, so subscribers see whatever properties were set before any failure.
    ''' </summary>
    Public Event LicenceReiceived As EventHandler
    Private Sub BGW_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BGW.RunWorkerCompleted
        RaiseEvent LicenceReiceived(Me, EventArgs.Empty)
    End Sub


    ''' <summary>
    ''' Fills the properties in turn and then copies them into a SendingClass snapshot. An exception
    ''' in any getter ends DoWork at that point and leaves the later properties unset. Licence and
    ''' Description are not put in the snapshot and are set only from the reply.
    ''' </summary>
    Private Sub BGW_DoWork(sender As Object, e As DoWorkEventArgs) Handles BGW.DoWork
        ProcessorId = GetProcessorId()
        NetAdapters = GetNetAdapters()
        UserName = GetUserName()
        PublicIP = GetPublicIPaddress()
        OS = Environment.OSVersion.ToString()
        ComputerName = Environment.MachineName
        UUID = GetSystemUUID()
        AppName = Assembly.GetExecutingAssembly().GetName().Name
        Version = Assembly.GetExecutingAssembly().GetName().Version.ToString()
        Dim sc As New SendingClass With {
        .ProcessorId = ProcessorId,
        .NetAdapters = Netadapters,
        .UserName = UserName,
        .PublicIP = PublicIP,
        .AppName = AppName,
        .Version = Version,
        .ComputerName = ComputerName,
        .OS = OS,
        .UUID = UUID
        }
        ' CheckLicence handles its own failures and then returns a response with only Description
        ' set, so Licence becomes Nothing when the server cannot be reached.
        Dim R As ResponseClass = CheckLicence(sc)
        Licence = R.LicencesList
        Description = R.Description
    End Sub


    ''' <summary>
    ''' Sends the snapshot as UTF-8 XML over one TCP connection and turns the reply back into a
    ''' ResponseClass. No length prefix or delimiter is written, so the server must treat the bytes
    ''' it receives as one whole message.
    ''' </summary>
    Private Function CheckLicence(SC As SendingClass) As ResponseClass

        Dim response As New ResponseClass
        Try
            Dim xmlSerializer As New XmlSerializer(GetType(SendingClass))
            Dim xmlString As String
            Using stringWriter As New StringWriter()
                xmlSerializer.Serialize(stringWriter, SC)
                xmlString = stringWriter.ToString()
            End Using

            ' The TcpClient constructor connects right away and throws if it fails, which leads to
            ' the catch block below.
            Using client As New TcpClient("licence-server.example", 10102) ' Aizvietojiet ar servera IP adresi un portu
                Using stream As NetworkStream = client.GetStream()
                    Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(xmlString)
                    stream.Write(data, 0, data.Length)

                    Console.WriteLine("Dati veiksmīgi nosūtīti uz serveri.")

                    Using memoryStream As New MemoryStream()

                        ' In VB the array bound is the highest index, so this buffer holds 1025
                        ' bytes.
                        Dim buffer(1024) As Byte
                        Dim bytesRead As Integer

                        ' The first Read blocks until the server starts replying. After that, the
                        ' loop continues only while bytes are already waiting, so the whole reply
                        ' must have arrived by the time DataAvailable is checked.
                        Do
                            bytesRead = stream.Read(buffer, 0, buffer.Length)
                            memoryStream.Write(buffer, 0, bytesRead)

                        Loop While stream.DataAvailable

                        ' The collected bytes must form a complete ResponseClass XML document, or
                        ' Deserialize throws and the catch block takes over.
                        Dim xmlString2 As String = System.Text.Encoding.UTF8.GetString(memoryStream.ToArray())
                        Console.WriteLine("Atbilde saņemta no servera: " & xmlString2)

                        ' Deserializēt atbildi
                        Dim xmlSerializer2 As New XmlSerializer(GetType(ResponseClass))
                        Using stringReader As New StringReader(xmlString2)
                            response = DirectCast(xmlSerializer2.Deserialize(stringReader), ResponseClass)
                        End Using
                    End Using
                End Using
            End Using
        Catch e As Exception
            Console.WriteLine("ArgumentNullException: {0}", e)
            ' An exception at any step, from connecting through deserializing, leaves a response
            ' that holds only this description.
            response.Description = "Connection error to licence server"
        End Try
        Return response
    End Function




    ''' <summary>
    ''' Queries WMI and returns the UUID from the first Win32_ComputerSystemProduct row. It returns
    ''' an empty string when there are no rows and Nothing when the property is null.
    ''' </summary>
    Private Function GetSystemUUID() As String
        Dim uuid As String = String.Empty
        Dim searcher As New ManagementObjectSearcher("SELECT UUID FROM Win32_ComputerSystemProduct")
        For Each obj As ManagementObject In searcher.Get()
            uuid = obj("UUID")?.ToString()
            Exit For
        Next
        Return uuid
    End Function
    ''' <summary>
    ''' Unlike GetSystemUUID, this loops over every processor row, so on a machine with several
    ''' processors the id from the last row is kept.
    ''' </summary>
    Private Function GetProcessorId() As String
        Dim processorId As String = String.Empty
        Dim searcher As New ManagementObjectSearcher("SELECT ProcessorId FROM Win32_Processor")
        For Each obj As ManagementObject In searcher.Get()
            processorId = obj("ProcessorId")?.ToString()
        Next
        Return processorId
    End Function
    ''' <summary>
    ''' Returns the Windows account name of the identity the process runs under.
    ''' </summary>
    Private Function GetUserName() As String
        Dim username As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name
        Return username
    End Function
    ''' <summary>
    ''' Downloads the text returned by a public web service and trims the trailing newline. The text
    ''' is passed through IPAddress.Parse, so a reply that is not an address throws here, uncaught,
    ''' and ends DoWork.
    ''' </summary>
    Private Function GetPublicIPaddress() As String
        Dim client As New WebClient()
        Dim ipaddress As String = client.DownloadString("http://icanhazip.com").Trim()
        Dim ipAddressObject As IPAddress = System.Net.IPAddress.Parse(ipaddress)
        Return ipAddressObject.ToString()
    End Function
    ''' <summary>
    ''' Only Ethernet adapters whose status is Up are collected; adapters of any other type or
    ''' status are skipped.
    ''' </summary>
    Private Function GetNetAdapters() As List(Of NetAdapter)
        Dim adapters_list As New List(Of NetAdapter)
        Dim networkInterfaces As Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
        For Each networkInterface As Net.NetworkInformation.NetworkInterface In networkInterfaces
            If networkInterface.NetworkInterfaceType = Net.NetworkInformation.NetworkInterfaceType.Ethernet AndAlso networkInterface.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up Then
                Dim adapter As New NetAdapter
                Dim macAddress As String = networkInterface.GetPhysicalAddress().ToString().ToUpper()
                Dim macRegex As String = "(.{2})(.{2})(.{2})(.{2})(.{2})(.{2})"
                Dim macReplacement As String = "$1:$2:$3:$4:$5:$6"
                ' Splits the hex MAC string into pairs joined by colons, for example
                ' "001A2B3C4D5E" becomes "00:1A:2B:3C:4D:5E". An empty physical address gives an
                ' empty string.
                adapter.MACaddress = String.Join(":", Enumerable.Range(0, macAddress.Length \ 2).[Select](Function(i) macAddress.Substring(i * 2, 2)))
                ' If an adapter has several IPv4 addresses, the last one overwrites the earlier
                ' ones. An adapter with no IPv4 address is still added, with only its MAC set.
                For Each unicastAddress As Net.NetworkInformation.UnicastIPAddressInformation In networkInterface.GetIPProperties().UnicastAddresses
                    If unicastAddress.Address.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then
                        adapter.IP = unicastAddress.Address.ToString()
                        adapter.Name = unicastAddress.Address.ToString
                    End If
                Next
                adapters_list.Add(adapter)
            End If
        Next
        Return adapters_list
    End Function
End Class

''' <summary>
''' One adapter entry, shown in the ComputerInfo display and also carried inside the XML sent to the
''' server.
''' </summary>
Public Class NetAdapter
    Public Property Name As String
    <DisplayName("IP address")>
    <Category("Network")>
    Public Property IP As String
    <DisplayName("MAC address")>
    <Category("Network")>
    Public Property MACaddress As String

End Class
''' <summary>
''' Serialized by XmlSerializer as the request body; each property name becomes an element name, so
''' renaming a property changes what the server receives.
''' </summary>
Public Class SendingClass
    Public Property ComputerName As String
    Public Property ProcessorId As String
    Public Property OS As String
    Public Property UUID As String
    Public Property PublicIP As String
    Public Property NetAdapters As List(Of NetAdapter)
    Public Property AppName As String
    Public Property Version As String
    Public Property UserName As String
    Public Property Licence As List(Of LicenceClass)
    Public Property Description As String

End Class
''' <summary>
''' Filled from the server reply by XmlSerializer, which maps the reply's element names onto these
''' property names.
''' </summary>
Public Class ResponseClass
    Public Property LicencesList As List(Of LicenceClass)
    Public Property Description As String

End Class

''' <summary>
''' XmlSerializer skips read-only properties, so of these three only Name is carried in the request
''' and reply XML.
''' </summary>
Public Class LicenceClass
    Public Property Name As String
    <Category("Licence")>
    Public ReadOnly Property Licence As String
    <Category("Licence")>
    Public ReadOnly Property Value As String
End Class
