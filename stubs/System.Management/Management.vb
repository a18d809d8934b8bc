' Stand-in for the framework's System.Management (WMI), which is a Windows service: under Mono,
' ManagementObjectSearcher.Get throws NotImplementedException. It holds only what Form1_Load calls
' and answers its one query, the IP-enabled network adapters, from this machine's own network
' interfaces (System.Net.NetworkInformation).
Namespace System.Management

    Public Class ManagementObjectSearcher
        Private ReadOnly queryString As String

        Public Sub New(ByVal queryString As String)
            Me.queryString = queryString
        End Sub

        ''' <summary>
        ''' Answers "SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True": the
        ''' interfaces that are up, not loopback and hold an IP address, each with its MacAddress in
        ''' WMI's form, six upper-case hex pairs joined by colons.
        ''' </summary>
        Public Function [Get]() As ManagementObjectCollection
            Dim query As String = queryString.Replace(" ", "").ToUpperInvariant()
            If Not query.Contains("FROMWIN32_NETWORKADAPTERCONFIGURATION") OrElse Not query.Contains("IPENABLED=TRUE") Then
                Throw New NotSupportedException("Only the IP-enabled adapter query is answered: " & queryString)
            End If
            Dim found As New List(Of ManagementObject)
            For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                If nic.OperationalStatus = OperationalStatus.Up AndAlso nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback _
                    AndAlso nic.GetIPProperties().UnicastAddresses.Count > 0 Then
                    Dim pairs As New List(Of String)
                    For Each b As Byte In nic.GetPhysicalAddress().GetAddressBytes()
                        pairs.Add(b.ToString("X2"))
                    Next
                    Dim adapter As New ManagementObject
                    adapter.Properties("MacAddress") = String.Join(":", pairs)
                    found.Add(adapter)
                End If
            Next
            Return New ManagementObjectCollection(found)
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly items As List(Of ManagementObject)

        Friend Sub New(ByVal items As List(Of ManagementObject))
            Me.items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    Public Class ManagementObject
        Friend ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return Properties(propertyName)
            End Get
        End Property
    End Class

End Namespace
