''' <summary>
''' Arranca la ventana del programa con el puerto de su CFG.xml, inicia el Servicio Web con su propio comando
''' y le hace solicitudes HTTP en 127.0.0.1.
''' </summary>
Module Svc

    Friend ReadOnly Property NomArchCFG As String
        Get
            Return IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Dalrenix.Config).Assembly.Location), "CFG.xml")
        End Get
    End Property

    Friend Function PrtoLibre() As Integer
        Dim Lsn As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Lsn.Start()
        Dim Prto As Integer = CType(Lsn.LocalEndpoint, Net.IPEndPoint).Port
        Lsn.Stop()
        Return Prto
    End Function

    ''' <summary>Escribe CFG.xml con el puerto, abre la ventana e inicia el servicio desde el menú.</summary>
    Friend Function Frm_Ini(ByVal Prto As Integer) As Dalrenix.frmRptEvnSvcW
        Dim Cf As New Dalrenix.Config With {.PrtoSvcW = CStr(Prto), .EsAutoIni = False}
        Cf.Save(NomArchCFG)
        Dim Frm As New Dalrenix.frmRptEvnSvcW
        Frm.Show()
        Frm.mnuIniSvcW.PerformClick()
        Return Frm
    End Function

    Friend Sub Frm_Fin(ByVal Frm As Dalrenix.frmRptEvnSvcW)
        If Frm.mnuDetSvcW.Enabled Then Frm.mnuDetSvcW.PerformClick()
        Frm.Dispose()
        IO.File.Delete(NomArchCFG)
    End Sub

    Friend Function Rq(ByVal Prto As Integer, ByVal Pth As String,
                       Optional ByVal Cuerpo As String = Nothing, Optional ByVal CTP As String = Nothing) As String
        Using Wc As New Net.WebClient
            Wc.Encoding = Text.Encoding.UTF8
            Dim Url As String = String.Format("http://127.0.0.1:{0}{1}", Prto, Pth)
            If IsNothing(Cuerpo) Then Return Wc.DownloadString(Url)
            Wc.Headers(Net.HttpRequestHeader.ContentType) = CTP
            Return Wc.UploadString(Url, Cuerpo)
        End Using
    End Function

End Module
