''' <summary>Describes this workstation for the authentication log: machine, Windows user and IP addresses.</summary>
Public Class TerminalInfo
    Public Shared Function GetTerminalInfo() As String
        Dim ips As New List(Of String)
        For Each ip As System.Net.IPAddress In System.Net.Dns.GetHostAddresses(System.Net.Dns.GetHostName())
            If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then ips.Add(ip.ToString)
        Next
        Return "Machine=" & Environment.MachineName & ";User=" & Environment.UserName & ";IP=" & String.Join(",", ips.ToArray)
    End Function
End Class
