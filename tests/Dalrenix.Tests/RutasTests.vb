''' <summary>
''' Tests the program's HTTP routes against a window started on a free port for each test; xUnit
''' builds a new instance per test, and Dispose stops the service and deletes CFG.xml. The root
''' serves an HTML page, "/?wsdl" serves a WSDL whose SOAP address carries that port, and "/ChkWS"
''' answers "True". A SOAP "/ReportarEvento" or a "/re" sent with a form body or a query string
''' stores the last event. "/ChkRsp" returns that event once, as its number followed by name=value
''' lines, and after that answers "-2"; "/reset" also clears it. A missing Evento answers "-1" with
''' the route name on the fifth line, and the service keeps answering.
''' </summary>
Public Class RutasTests
    Implements IDisposable

    Private ReadOnly _Prto As Integer = Svc.PrtoLibre()
    Private ReadOnly _Frm As Dalrenix.frmRptEvnSvcW = Svc.Frm_Ini(_Prto)

    Public Sub Dispose() Implements IDisposable.Dispose
        Svc.Frm_Fin(_Frm)
    End Sub

    <Fact>
    Public Sub Raiz_Wsdl_ChkWS_RespondenSinTextoDeError()
        Assert.Contains("<title>Servicio Web para HiCC</title>", Svc.Rq(_Prto, "/"))
        Dim Wsdl As String = Svc.Rq(_Prto, "/?wsdl")
        Assert.Contains(String.Format("<soap:address location=""http://127.0.0.1:{0}/ReportarEvento""/>", _Prto), Wsdl)
        Assert.EndsWith("</definitions>" & Environment.NewLine, Wsdl)
        Assert.Equal("True", Svc.Rq(_Prto, "/ChkWS"))
    End Sub

    <Fact>
    Public Sub ReportarEvento_SoapFormYGet_GuardanElEventoParaChkRsp()
        Dim Soap As String =
            "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<s:Envelope xmlns:s=""http://schemas.xmlsoap.org/soap/envelope/""><s:Body><ReportarEvento>" &
            "<TipoIdentificador>CC</TipoIdentificador><IdentificadorUsuario>77</IdentificadorUsuario>" &
            "<Evento>1</Evento></ReportarEvento></s:Body></s:Envelope>"
        Dim Rsp As String = Svc.Rq(_Prto, "/ReportarEvento", Soap, "text/xml; charset=utf-8")
        Assert.Contains("<ReportarEventoResult xsi:type=""xsd:boolean"">" & Environment.NewLine & "true", Rsp)
        Assert.EndsWith("</SOAP-ENV:Envelope>" & Environment.NewLine, Rsp)
        Assert.Equal("1" & vbCrLf & "TipoIdentificador=CC" & vbCrLf & "IdentificadorUsuario=77" & vbCrLf & "Evento=1" & vbCrLf,
                     Svc.Rq(_Prto, "/ChkRsp"))
        Assert.Equal("-2" & vbCrLf, Svc.Rq(_Prto, "/ChkRsp"))

        Svc.Rq(_Prto, "/re", "Evento=2&Nombres=Ana%20Maria", "application/x-www-form-urlencoded")
        Assert.Equal("2" & vbCrLf & "Evento=2" & vbCrLf & "Nombres=Ana Maria" & vbCrLf, Svc.Rq(_Prto, "/ChkRsp"))

        Svc.Rq(_Prto, "/re?Evento=3")
        Assert.Equal("", Svc.Rq(_Prto, "/reset"))
        Assert.Equal("-2" & vbCrLf, Svc.Rq(_Prto, "/ChkRsp"))
    End Sub

    <Fact>
    Public Sub ReportarEvento_SinEvento_RespondeErrorYSigueAtendiendo()
        Dim Rsp As String = Svc.Rq(_Prto, "/re?Nombres=Ana")
        Dim Lineas As String() = Rsp.Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal("-1", Lineas(0))
        Assert.Contains("Evento", Lineas(2))
        Assert.Equal("re", Lineas(4))
        Assert.Equal("True", Svc.Rq(_Prto, "/ChkWS"))
    End Sub

End Class
