' Builds an XML-style string that holds the machine's host name and, for each network interface,
' its type and physical address.
Imports System.Net.NetworkInformation

Public Class newsNetwork
    Public Function getInfo() As String
        Dim networks As String = ""

        Dim properties As IPGlobalProperties = IPGlobalProperties.GetIPGlobalProperties
        networks += String.Format("<{1}>{0}</{1}>", properties.HostName, "hostname")
        For Each n As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            ' Arguments 3 and 4 fill the cardtype and address tags, which are nested inside each
            ' interface tag.
            networks += String.Format("<{0}><{1}>{3}</{1}><{2}>{4}</{2}></{0}>", _
                        "interface", "cardtype", "address", n.NetworkInterfaceType, n.GetPhysicalAddress())
        Next

        Return String.Format("<{1}>{0}</{1}>", networks, "network")
    End Function
End Class
