''' <summary>
''' Rutinas generales: partes de la URL y de la solicitud, IPs locales.
''' </summary>
Public Module Gen

    ''' <summary>
    ''' Returns the text before the first "?", or the whole URL when there is none; for example,
    ''' "/re?Evento=3" gives "/re".
    ''' </summary>
    Public Function Pth_Obt(ByVal RawUrl As String) As String

        Dim Pos As Integer = RawUrl.IndexOf("?"c)

        Return If(Pos < 0, RawUrl, RawUrl.Substring(0, Pos))

    End Function

    Public Function QryStr_Obt(ByVal RawUrl As String) As String

        Dim Pos As Integer = RawUrl.IndexOf("?"c)

        ' Returns the text after the first "?", or an empty string when there is no "?"; for
        ' example, "/re?Evento=3" gives "Evento=3".
        Return If(Pos < 0, "", RawUrl.Substring(Pos + 1))

    End Function

    Public Function ContentType_Obt(ByVal ContentType As String) As String

        ' Drops any parameters after ";", so "text/xml; charset=utf-8" gives "text/xml".
        Return ContentType.Split(";"c)(0).Trim

    End Function

    Public Function DicPmt_Obt(ByVal Txt As String) As Dictionary(Of String, String)

        Dim PmtDic As New Dictionary(Of String, String)

        For Each Par As String In Txt.Split("&"c)

            ' Skips the empty pieces left by "&&" or a trailing "&".
            If Par = "" Then Continue For

            Dim Pos As Integer = Par.IndexOf("="c)
            Dim Nom As String = If(Pos < 0, Par, Par.Substring(0, Pos))
            ' A pair with no "=" gets an empty value.
            Dim Vlr As String = If(Pos < 0, "", Par.Substring(Pos + 1))

            ' Names and values are URL-decoded, so "Nombres=Ana%20Maria" gives "Ana Maria".
            ' Assigning through the indexer means a repeated name keeps its last value instead of
            ' throwing.
            PmtDic(System.Web.HttpUtility.UrlDecode(Nom)) = System.Web.HttpUtility.UrlDecode(Vlr)

        Next

        Return PmtDic

    End Function

    Public Function LocalHostIPs_Obt() As List(Of System.Net.IPAddress)

        Dim LstIPs As New List(Of System.Net.IPAddress)

        For Each Ntf As System.Net.NetworkInformation.NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

            ' Interfaces that are down are skipped, and only IPv4 addresses are collected.
            If Ntf.OperationalStatus = System.Net.NetworkInformation.OperationalStatus.Down Then Continue For

            For Each Dir As System.Net.NetworkInformation.UnicastIPAddressInformation In Ntf.GetIPProperties().UnicastAddresses

                If Dir.Address.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then LstIPs.Add(Dir.Address)

            Next

        Next

        Return LstIPs

    End Function

End Module
