Imports System.Xml
Imports System.Text
Imports System.Net
Imports System.Web
Imports System.IO
Imports System.Security.Cryptography
Imports Dalrenix.HiCCCommunication.SvcClient
Imports System.Xml.XPath
Imports System.Runtime.Serialization.Formatters.Soap

''' <summary>
''' Windows Forms window that runs a small HTTP listener in the tray. It answers SOAP and plain HTTP
''' calls, forwards validation and rejection events to a remote communication service, and keeps the
''' last result so it can be polled.
''' </summary>
Public Class frmRptEvnSvcW

    ''' <summary>
    ''' Tray icon used while the window is hidden. Tray_Set configures it and Scr_Mdo switches its
    ''' image between the running and stopped icons.
    ''' </summary>
    Private WithEvents _Tray As New System.Windows.Forms.NotifyIcon
    ''' <summary>
    ''' The HTTP listener. Every incoming request arrives through RequestReceived in
    ''' ws_RequestReceived. The field is Nothing until SvcW_Ini first runs, so every reader checks
    ''' it before using IsRunning.
    ''' </summary>
    Private WithEvents _ws As DalrenixWS

    Private Sub frmRptEvnSvcW_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Only a close from the title bar or the window menu is turned into hiding to the tray.
        ' Application.Exit in Sal gives a different CloseReason, so the real exit is not
        ' cancelled.
        If (e.CloseReason = CloseReason.UserClosing) Then

            e.Cancel = True
            WinMin()

        End If

    End Sub

    ''' <summary>
    ''' Set on the first Load so that any later Load calls return at once.
    ''' </summary>
    Private _EsCrg As Boolean

    Private Sub frmRptEvnSvcW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Mono vuelve a lanzar Load cada vez que recrea el handle (al cambiar ShowInTaskbar): se atiende una sola vez.
        If _EsCrg Then Return
        _EsCrg = True

        ' If loading the config or starting the listener fails, the Catch shows the message and
        ' tries to stop a listener that is already running.
        Try

            ' Must run before SvcW_Ini, because the start reads the port from _CFG.
            CFG_Crg()

            '-------------------------------------------------------------------------------
            '   Inicio automático del servicio web
            '-------------------------------------------------------------------------------
            If _CFG.EsAutoIni And (Not IsNothing(_CFG.Password)) Then

                ' Auto-start needs both the EsAutoIni flag and a stored password. Without a
                ' password the window is shown instead of starting silently hidden.
                SvcW_Ini()
                ' Tras mostrarse: en Mono, minimizar y recrear el handle dentro de Load deja la ventana sin mapear.
                Me.BeginInvoke(New MethodInvoker(AddressOf WinMin))

            Else

                ' If a password is set but auto-start is off, WinRst asks for that password at
                ' startup. If the prompt is declined, the window stays as it is.
                WinRst()

            End If

            ' Called again after the start so the buttons and icon match whether the listener
            ' actually came up.
            Scr_Mdo()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical)

            If Not IsNothing(_ws) Then

                If _ws.IsRunning Then

                    ' SvcW_Det asks for the password when one is set, so after a failed load the
                    ' listener keeps running if the prompt is declined.
                    SvcW_Det()

                End If

            End If

        End Try

    End Sub

    Private _CFG As New Config

    ''' <summary>
    ''' Saving needs an administrator account. Only the port is copied from the screen; EsAutoIni is
    ''' already kept in _CFG by its checkbox handler, so the file gets both.
    ''' </summary>
    Private Sub CFG_Grd()

        If Not My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

            MsgBox("Se requiere ejecutar el Servicio Web como Adminstrador para poder guardar los parámetros", MsgBoxStyle.Critical, "Guardar parámetros")
            Return

        End If

        If IsNothing(_CFG) Then

            _CFG = New Config

        End If

        _CFG.PrtoSvcW = txtPrto.Text
        _CFG.Save(_NomArchCFG)

    End Sub

    ''' <summary>
    ''' The configuration file sits beside the executable, so saving there can need elevated rights,
    ''' which is why CFG_Grd checks the role.
    ''' </summary>
    Private _NomArchCFG As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "CFG.xml")

    Private Sub CFG_Crg()

        ' Load is called on the existing instance and its return value replaces _CFG, so the
        ' placeholder created at the field declaration is discarded.
        _CFG = _CFG.Load(_NomArchCFG)

        ' Setting Checked fires chkEsAutoIni_CheckedChanged, which writes the same value back into
        ' _CFG.
        txtPrto.Text = _CFG.PrtoSvcW
        chkEsAutoIni.Checked = _CFG.EsAutoIni
        Scr_Mdo()

    End Sub

    ''' <summary>
    ''' Start is enabled only when a port is typed and no listener is running; stop is enabled only
    ''' while one runs. For example, port 8080 with _ws Nothing enables start and disables stop. The
    ''' icons change only once _ws exists.
    ''' </summary>
    Private Sub Scr_Mdo()

        ' The outer And evaluates both sides, but the inner AndAlso keeps IsRunning from being
        ' read on a Nothing listener.
        toolIniSvcW.Enabled =
            Not String.IsNullOrEmpty(txtPrto.Text) And
            Not (
                (Not IsNothing(_ws)) AndAlso _ws.IsRunning
            )

        mnuIniSvcW.Enabled = toolIniSvcW.Enabled
        ctxIniSvcW.Enabled = toolIniSvcW.Enabled

        toolDetSvcW.Enabled =
            (Not IsNothing(_ws)) AndAlso
            _ws.IsRunning

        mnuDetSvcW.Enabled = toolDetSvcW.Enabled
        ctxDetSvcW.Enabled = toolDetSvcW.Enabled

        If Not IsNothing(_ws) Then

            If _ws.IsRunning Then

                _Tray.Icon = My.Resources.FingerPlay
                Me.Icon = My.Resources.FingerPlay

            Else

                _Tray.Icon = My.Resources.FingerStop
                Me.Icon = My.Resources.FingerStop

            End If

        End If

    End Sub

    ''' <summary>
    ''' Replies with the text of the Boolean, "True" or "False". The status is set before the first
    ''' write because the headers go out with it. Closing the stream in both paths ends the response
    ''' so the client is not left waiting.
    ''' </summary>
    Private Sub RspHTTP_Escr(ByRef context As System.Net.HttpListenerContext,
                          ByVal EsOk As Boolean)

        Try

            Dim buffer As Byte() = System.Text.Encoding.Default.GetBytes(CStr(EsOk))
            context.Response.StatusCode = HttpStatusCode.OK
            context.Response.OutputStream.Write(buffer, 0, buffer.Length)

            context.Response.OutputStream.Close()

        Catch ex As Exception

            Console.WriteLine(ex.Message)

            context.Response.StatusCode = HttpStatusCode.OK

            context.Response.OutputStream.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Same reply as the Boolean overload, but with the integer as decimal text; 0 becomes "0".
    ''' </summary>
    Private Sub RspHTTP_Escr(ByRef context As System.Net.HttpListenerContext,
                          ByVal Rsp As Integer)

        Try

            Dim buffer As Byte() = System.Text.Encoding.Default.GetBytes(CStr(Rsp))
            context.Response.StatusCode = HttpStatusCode.OK
            context.Response.OutputStream.Write(buffer, 0, buffer.Length)

            context.Response.OutputStream.Close()

        Catch ex As Exception

            Console.WriteLine(ex.Message)

            context.Response.StatusCode = HttpStatusCode.OK

            context.Response.OutputStream.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Used for every reply whose value is already a string, including _Rsp, the WSDL and the HTML
    ''' page.
    ''' </summary>
    Private Sub RspHTTP_Escr(ByRef context As System.Net.HttpListenerContext,
                          ByVal Txt As String)

        Try

            Dim buffer As Byte() = System.Text.Encoding.Default.GetBytes(Txt)
            context.Response.StatusCode = HttpStatusCode.OK
            context.Response.OutputStream.Write(buffer, 0, buffer.Length)

            context.Response.OutputStream.Close()

        Catch ex As Exception

            Console.WriteLine(ex.Message)

            context.Response.StatusCode = HttpStatusCode.OK

            context.Response.OutputStream.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Builds a fixed SOAP envelope for the ReportarEvento response and puts Vlr as the boolean
    ''' result. Vlr is inserted with no line break, so the closing tag's tabs follow it on the same
    ''' line.
    ''' </summary>
    Private Sub RspSOAP_Escr(ByRef Context As HttpListenerContext,
                          ByVal Vlr As Object)

        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("<?xml version=""1.0"" encoding=""utf-8""?>")
        sb.AppendLine("<SOAP-ENV:Envelope SOAP-ENV:encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/"" xmlns:SOAP-ENV=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:xsd=""http://www.w3.org/2001/XMLSchema"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns:SOAP-ENC=""http://schemas.xmlsoap.org/soap/encoding/"">")
        sb.AppendLine(vbTab & "<SOAP-ENV:Body>")
        sb.AppendLine(vbTab & vbTab & "<ns1:ReportarEventoResponse xmlns:ns1=""http://tempuri.org/"">")
        sb.AppendLine(vbTab & vbTab & vbTab & "<ReportarEventoResult xsi:type=""xsd:boolean"">")
        sb.AppendFormat("{0}", Vlr)
        sb.AppendLine(vbTab & vbTab & vbTab & "</ReportarEventoResult>")
        sb.AppendLine(vbTab & vbTab & "</ns1:ReportarEventoResponse>")
        sb.AppendLine(vbTab & "</SOAP-ENV:Body>")
        sb.AppendLine("</SOAP-ENV:Envelope>")

        Try

            Dim buffer As Byte() = System.Text.Encoding.Default.GetBytes(sb.ToString)
            Context.Response.ContentType = "text/xml; charset=utf-8 "
            Context.Response.StatusCode = HttpStatusCode.OK
            Context.Response.OutputStream.Write(buffer, 0, buffer.Length)

            Context.Response.OutputStream.Close()

        Catch ex As Exception

            Console.WriteLine(ex.Message)

            Context.Response.StatusCode = HttpStatusCode.OK

            Context.Response.OutputStream.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Serializes the value, converted with CBool, using SoapFormatter instead of a hand-written
    ''' envelope. A value CBool cannot convert throws inside the Try and takes the Catch path.
    ''' </summary>
    Private Sub RspSOAPFmt_Escr(ByRef Context As HttpListenerContext,
                                ByVal Vlr As Object)

        Try

            Dim _SoapFormatter As New SoapFormatter
            Context.Response.ContentType = "application/soap+xml; charset=utf-8 "
            Context.Response.StatusCode = HttpStatusCode.OK
            _SoapFormatter.Serialize(Context.Response.OutputStream, CBool(Vlr))
            Context.Response.OutputStream.Close()


        Catch ex As Exception

            Console.WriteLine(ex.Message)

            Context.Response.StatusCode = HttpStatusCode.OK

            Context.Response.OutputStream.Close()

        End Try

    End Sub

    Private Sub Tray_Set()

        ' Scr_Mdo runs afterwards and replaces this image with the play or stop icon once a
        ' listener exists.
        _Tray.Icon = My.Resources.FingerPrint
        _Tray.ContextMenuStrip = ctxMnu
        ' Cut to 63 characters, the limit NotifyIcon.Text enforces on the .NET Framework. Before
        ' the first start _LstIPs is Nothing, so the text begins with a space.
        _Tray.Text = Microsoft.VisualBasic.Left(LstIP_Arm & " Servicio Web Reporte de Evento HiCC", 63)
        _Tray.Visible = True

        Scr_Mdo()

    End Sub

    Private Sub _Tray_DoubleClick(sender As Object, e As EventArgs) Handles _Tray.DoubleClick

        WinRst()

    End Sub

    ''' <summary>
    ''' Address of the remote communication service. It is taken from the IP parameter of the last
    ''' /valida and reused by later /reportarevento calls, so before any /valida the service URL has
    ''' an empty host.
    ''' </summary>
    Private _IPCH As String

    ''' <summary>
    ''' Central dispatcher. It first collects the parameters into PmtDic: a text/xml POST body is
    ''' read as SOAP, any other POST body or a GET query string as name=value pairs. It then routes
    ''' on the lowercased path. Shared state (_Rsp, _PmtDic, _IPCH) is updated for the /chkrsp
    ''' polling.
    ''' </summary>
    Private Sub ws_RequestReceived(sender As Object, context As System.Net.HttpListenerContext) Handles _ws.RequestReceived

        ' Receives the remote service's answer through the ByRef parameter of ValidaBiometrica or
        ' ActualizarComprador.
        Dim ID_Asc As Boolean = False

        '       --------------------------------------------------------------------------------------------------------------------------
        '           Captura de Seguimiento
        '       --------------------------------------------------------------------------------------------------------------------------
        Dim PmtDic As New Dictionary(Of String, String) 'Parámetros
        ' Records the step in progress so the error reply in the Catch says where it failed.
        Dim Cmd As String = ""

        Try

            Dim Rq As HttpListenerRequest = context.Request
            Dim RawUrl As String = Rq.RawUrl

            Dim Txt_Pth As String = Gen.Pth_Obt(RawUrl).ToLower

            '       --------------------------------------------------------------------------------------------------------------------------
            '           GET ó POST
            '       --------------------------------------------------------------------------------------------------------------------------
            Dim QryStr As String = ""
            Dim RqXML As String

            '       -------------------------------------------------------------------------------
            '               POST
            '       -------------------------------------------------------------------------------
            If context.Request.HttpMethod = "POST" Then

                Using InputStream As New StreamReader(context.Request.InputStream, context.Request.ContentEncoding)

                    RqXML = InputStream.ReadToEnd()

                End Using

                ' A POST without a Content-Type header fails here and ends in the Catch reply.
                Dim CTP As String = Gen.ContentType_Obt(context.Request.ContentType.ToLower)

                '       -------------------------------------------------------------------------------
                '               Pro: XML
                '       -------------------------------------------------------------------------------
                Select Case CTP
                    Case "text/xml"

                        PmtDic = XML_Pro(RqXML)

                        '       -------------------------------------------------------------------------------
                        '               Pro: ASCII
                        '       -------------------------------------------------------------------------------
                    Case Else

                        PmtDic = Gen.DicPmt_Obt(RqXML)

                End Select

                '       -------------------------------------------------------------------------------
                '               GET
                '       -------------------------------------------------------------------------------
            ElseIf context.Request.HttpMethod = "GET" Then

                QryStr = Gen.QryStr_Obt(RawUrl)
                PmtDic = Gen.DicPmt_Obt(QryStr)

            End If

            ' The parameter names used below (Evento, IP and the six passed on to the remote
            ' service) must be present. A missing one raises KeyNotFoundException and produces the
            ' -1 error reply.
            Select Case Txt_Pth

                Case "/"

                    ' QryStr is filled only for GET, so the WSDL is served only to a GET on the
                    ' root whose query string is wsdl in any letter case. Every other root request
                    ' gets the HTML page.
                    Select Case QryStr.ToLower

                        Case "wsdl"

                            Cmd = "wsdl"

                            Dim Rsp As String = WSDL_Pro(context)

                            RspHTTP_Escr(context, Rsp)

                        Case Else

                            RspHTTP_Escr(context, RootRsp)

                    End Select

                Case "/chkws"

                    Cmd = "chkws"
                    ' Always answers True; it only shows that the listener is taking requests.
                    RspHTTP_Escr(context, True)

                Case "/chkrsp"

                    Cmd = "chkrsp"
                    ' The reply is the last result followed by one name=value line per parameter
                    ' of the last event.
                    Dim TxtRsp As String = _Rsp & vbCrLf

                    For Each PmtKey As String In _PmtDic.Keys

                        TxtRsp = TxtRsp & PmtKey & "=" & _PmtDic(PmtKey) & vbCrLf

                    Next

                    RspHTTP_Escr(context, TxtRsp)

                    ' Reading consumes the result. A "0" from a successful /valida is kept so
                    ' repeated polls still see it, and anything else falls back to "-2". For
                    ' example, after event "4" the first poll returns "4" and the next returns
                    ' "-2". The parameters are cleared either way.
                    _Rsp = IIf(_Rsp = "0", "0", "-2")
                    _PmtDic = New Dictionary(Of String, String)

                Case "/reset"

                    Cmd = "reset"
                    ' Returns the polling state to its initial values, the same as the field
                    ' initializers.
                    _Rsp = "-2"
                    _PmtDic = New Dictionary(Of String, String)

                Case "/reportarevento", "/re"

                    Cmd = "re"

                    ' The event code is stored as received, so a poll reports it even when no
                    ' remote call is made for that event.
                    _Rsp = PmtDic("Evento")
                    _PmtDic = PmtDic

                    '-------------------------------------------------------------------------------------------
                    'Evento
                    '    4: Rechazado
                    '    8: Dedo No Reconocido
                    '-------------------------------------------------------------------------------------------
                    Select Case PmtDic("Evento")

                        ' The string parameter is compared with integers after a numeric
                        ' conversion, so "4" matches. Text that is not numeric raises and ends in
                        ' the Catch reply.
                        Case 4, 8

                            Cmd = "ActualizarComprador"
                            ActualizarComprador(PmtDic, _IPCH, ID_Asc)

                            ' If the remote service accepts, the event code is kept (for example
                            ' "8"); if it refuses, _Rsp becomes "-1".
                            _Rsp = IIf(ID_Asc, PmtDic("Evento"), "-1")

                    End Select

                    ' The SOAP caller is always told true. The remote outcome is visible only
                    ' through /chkrsp.
                    RspSOAP_Escr(context, "true")


                Case "/valida"

                    Cmd = "valida"

                    ' Set before the remote call so a poll during the call already sees "0". A
                    ' failure is overwritten by the Catch.
                    _Rsp = "0"
                    _IPCH = PmtDic("IP")


                    ValidaBiometrica(PmtDic, _IPCH, ID_Asc)

                    ' Marks that the remote call has returned, so a later failure is reported as
                    ' post:valida.
                    Cmd = "post:valida"

                    _Rsp = IIf(ID_Asc, "0", "-1")

                    RspHTTP_Escr(context, _Rsp)

            End Select

        Catch ex As Exception

            ' The error reply is "-1", a blank line, the exception message, a blank line, then the
            ' step, for example "-1", the message, then "valida". It is also stored in _Rsp, so
            ' the next /chkrsp shows it once before falling back to "-2".
            _Rsp = String.Format("{0}{1}{1}{2}{1}{1}{3}", "-1", vbCrLf, ex.Message, Cmd)
            RspHTTP_Escr(context, _Rsp)

        End Try

    End Sub

    ''' <summary>
    ''' Last result for /chkrsp: "-2" means nothing pending, "0" a successful validation, "-1" a
    ''' failure or error, and any other value an event code.
    ''' </summary>
    Private _Rsp As String = "-2"
    ''' <summary>
    ''' Parameters of the last /reportarevento, listed by /chkrsp and then cleared.
    ''' </summary>
    Private _PmtDic As New Dictionary(Of String, String)

    ''' <summary>
    ''' HTML page served at the root, showing the current time, the local addresses and the check
    ''' paths.
    ''' </summary>
    Private Function RootRsp() As String

        Dim sb As New StringBuilder

        Dim style As String = "BODY {color: #000001; background-color: white; font-family: Verdana; margin-left: 0px; margin-top: 0px;}"

        sb.AppendLine("<!DOCTYPE html>")
        sb.AppendLine("<html>")
        sb.AppendLine("<head>")
        sb.AppendLine("<title>Servicio Web para HiCC</title>")
        sb.AppendFormat("<style>{0}</style>", style)
        sb.AppendLine("</head>")
        sb.AppendLine("<body>")
        sb.AppendLine("<h2>Servicio Web para HiCC</h2>")
        sb.AppendFormat("<h3>{0}</h3>", Now.ToString)
        sb.AppendFormat("<p><b>IPs:</b>{0}</p>", LstIP_Arm(", "))
        sb.AppendLine("<ul>")
        sb.AppendLine("<li><b>/ChkWS:</b> permite verificar que el Web Server está activo</li>")
        sb.AppendLine("<li><b>/ChkRsp:</b> permite verificar el status de la respuesta del capta huella</li>")
        sb.AppendLine("<li><b>/WSDL:</b> muestra el Wsdl del Servidor Web </li>")
        sb.AppendLine("</ul>")
        sb.AppendLine("</body>")
        sb.AppendLine("</html>")


        Return sb.ToString

    End Function

    ''' <summary>
    ''' A new client is created for each call, aimed at the address in IPCH. The local _ws hides the
    ''' listener field of the same name inside this method. On success the client is closed and the
    ''' answer is returned through EsOk. On failure it is aborted and the exception is rethrown to
    ''' the dispatcher's Catch.
    ''' </summary>
    Private Sub ActualizarComprador(ByVal PmtDic As Dictionary(Of String, String),
                                    ByVal IPCH As String,
                                    ByRef EsOk As Boolean)


        Dim _SvcCH As String = String.Format("http://{0}/HiCCCommunication.svc", IPCH)

        Dim _ws As New HiCCCommunicationClient(
                "BasicHttpBinding_IHiCCCommunication",
                _SvcCH)

        Try

            Dim _EsOk As Boolean = _ws.ActualizarComprador(
                    PmtDic("TipoIdentificador"),
                    PmtDic("IdentificadorUsuario"),
                    PmtDic("Nombres"),
                    PmtDic("Apellidos"),
                    PmtDic("Fecha"),
                    PmtDic("IdentificadorDispositivo")
                )


            _ws.Close()

            EsOk = _EsOk

        Catch

            _ws.Abort()
            Throw

        End Try


    End Sub

    Private Sub DetSvcW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxDetSvcW.Click, toolDetSvcW.Click, mnuDetSvcW.Click

        SvcW_Det()

    End Sub

    Private Sub IniSvcW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctxIniSvcW.Click, toolIniSvcW.Click, mnuIniSvcW.Click

        SvcW_Ini()

    End Sub

    ''' <summary>
    ''' Same pattern as ActualizarComprador, but it calls the remote ValidacionBiometrica operation.
    ''' Its result decides whether /valida answers "0" or "-1".
    ''' </summary>
    Private Sub ValidaBiometrica(ByVal PmtDic As Dictionary(Of String, String),
                                 ByVal IPCH As String,
                                 ByRef EsOk As Boolean)

        Dim _SvcCH As String = String.Format("http://{0}/HiCCCommunication.svc", IPCH)

        Dim _ws As New HiCCCommunicationClient(
            "BasicHttpBinding_IHiCCCommunication",
            _SvcCH)


        Try

            Dim _EsOk As Boolean = _ws.ValidacionBiometrica(
                PmtDic("TipoIdentificador"),
                PmtDic("IdentificadorUsuario"),
                PmtDic("Nombres"),
                PmtDic("Apellidos"),
                PmtDic("Fecha"),
                PmtDic("IdentificadorDispositivo")
            )

            _ws.Close()

            EsOk = _EsOk

        Catch

            _ws.Abort()
            Throw

        End Try

    End Sub

    ''' <summary>
    ''' Static WSDL describing the ReportarEvento operation, with one endpoint address per local IP
    ''' on the configured port. It relies on _LstIPs, which SvcW_Ini fills before the listener
    ''' starts.
    ''' </summary>
    Private Function WSDL_Pro(ByRef Contex As HttpListenerContext) As String

        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("<?xml version=""1.0"" encoding=""utf-8""?>")
        sb.AppendLine("<definitions xmlns:SOAP-ENV=""http://schemas.xmlsoap.org/soap/envelope/""")
        sb.AppendLine("             xmlns:xsd = ""http://www.w3.org/2001/XMLSchema""")
        sb.AppendLine("             xmlns:xsi = ""http://www.w3.org/2001/XMLSchema-instance""")
        sb.AppendLine("             xmlns:SOAP-ENC = ""http://schemas.xmlsoap.org/soap/encoding/""")
        sb.AppendLine("             xmlns:soap = ""http://schemas.xmlsoap.org/wsdl/soap/""")
        sb.AppendLine("             xmlns:wsdl = ""http://schemas.xmlsoap.org/wsdl/""")
        sb.AppendLine("             xmlns:tns = ""http://dalrenix.com/""")
        sb.AppendLine("             xmlns=""http://schemas.xmlsoap.org/wsdl/"" targetNamespace=""http://dalrenix.com/"">")
        sb.AppendLine("<types>")
        sb.AppendLine("    <xsd:schema targetNamespace=""http://dalrenix.com/"">")
        sb.AppendLine("    <xsd:import namespace=""http://schemas.xmlsoap.org/soap/encoding/""/>")
        sb.AppendLine("    <xsd:import namespace=""http://schemas.xmlsoap.org/wsdl/""/>")
        sb.AppendLine("    </xsd:schema>")
        sb.AppendLine("</types>")
        sb.AppendLine("<message name=""ReportarEventoRequest"">")
        sb.AppendLine("   <part name=""TipoIdentificador"" type=""xsd:string""/>")
        sb.AppendLine("   <part name=""IdentificadorUsuario"" type=""xsd:string""/>")
        sb.AppendLine("   <part name=""Nombres"" type=""xsd:string""/>")
        sb.AppendLine("   <part name=""Apellidos"" type=""xsd:string""/>")
        sb.AppendLine("   <part name=""Evento"" type=""xsd:int""/>")
        sb.AppendLine("   <part name=""IdentificadorDispositivo"" type=""xsd:string""/>")
        sb.AppendLine("   <part name=""Huella"" type=""xsd:string""/>")
        sb.AppendLine("</message>")
        sb.AppendLine("<message name=""ReportarEventoResponse"">")
        sb.AppendLine("<part name=""ReportarEventoResult"" type=""xsd:boolean""/>")
        sb.AppendLine("</message>")
        sb.AppendLine("<portType name=""SvcPortType"">")
        sb.AppendLine("  <operation name=""ReportarEvento"">")
        sb.AppendLine("     <documentation>Web Service POS - HiCC</documentation>")
        sb.AppendLine("     <input message=""tns:ReportarEventoRequest""/>")
        sb.AppendLine("     <output message=""tns:ReportarEventoResponse""/>")
        sb.AppendLine("  </operation>")
        sb.AppendLine("</portType>")
        sb.AppendLine("<binding name=""SvcBinding"" type=""tns:SvcPortType"">")
        sb.AppendLine("    <soap:binding style=""rpc"" transport=""http://schemas.xmlsoap.org/soap/http""/>")
        sb.AppendLine("    <operation name=""ReportarEvento"">")
        sb.AppendLine("      <soap:operation soapAction=""http://Dalrenix.com/#ReportarEvento"" style=""rpc""/>")
        sb.AppendLine("      <input>")
        sb.AppendLine("         <soap:body use=""encoded"" namespace=""http://Dalrenix.com/"" encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/""/>")
        sb.AppendLine("      </input>")
        sb.AppendLine("      <output>")
        sb.AppendLine("         <soap:body use=""encoded"" namespace=""http://Dalrenix.com/"" encodingStyle=""http://schemas.xmlsoap.org/soap/encoding/""/>")
        sb.AppendLine("      </output>")
        sb.AppendLine("    </operation>")
        sb.AppendLine("</binding>")
        sb.AppendLine("<service name=""Svc"">")
        sb.AppendLine("    <port name=""SvcPort"" binding=""tns:SvcBinding"">")

        For Each IP As System.Net.IPAddress In _LstIPs

            sb.AppendFormat("       <soap:address location=""http://{0}:{1}/ReportarEvento""/>{2}", IP.ToString, _CFG.PrtoSvcW, vbCrLf)

        Next

        sb.AppendLine("    </port>")
        sb.AppendLine("</service>")
        sb.AppendLine("</definitions>")

        Return sb.ToString

    End Function

    ''' <summary>
    ''' Takes the first child of the envelope as the body and that element's first child as the
    ''' call. Each child element of the call becomes one name and text entry. A SOAP Header placed
    ''' before the Body would be read as the body. A repeated element name makes Add throw, and a
    ''' prefixed element keeps its prefix in the key.
    ''' </summary>
    Private Function XML_Pro(ByVal TxtXML As String) As Dictionary(Of String, String)

        Dim doc As New System.Xml.XmlDocument
        Dim PmtDic As New Dictionary(Of String, String)
        Dim nodes As System.Xml.XmlNodeList

        ' With no resolver, external DTDs and entities in the request are not fetched.
        doc.XmlResolver = Nothing
        doc.LoadXml(TxtXML)

        '-------------------------------------------------------------------------------
        'Atiende toda la Tx
        '-------------------------------------------------------------------------------
        Dim NsMngr As New Xml.XmlNamespaceManager(doc.NameTable)

        NsMngr.AddNamespace("s", "http://schemas.xmlsoap.org/soap/envelope/")
        NsMngr.AddNamespace("q1", "uri:http://tempuri.org/")

        Dim root As System.Xml.XmlElement = doc.DocumentElement
        Dim Body As System.Xml.XmlElement = root.ChildNodes(0)
        Dim ReportarEvento As System.Xml.XmlElement = Body.ChildNodes(0)

        nodes = ReportarEvento.ChildNodes

        For Each prm As System.Xml.XmlElement In nodes

            PmtDic.Add(prm.Name, prm.InnerText)

        Next

        Return PmtDic

    End Function

    ''' <summary>
    ''' With no stored password, access is granted without a prompt. Otherwise the typed text must
    ''' equal the stored value after DecryptData. Cancelling the dialog denies access.
    ''' </summary>
    Private Function PswChk() As Boolean

        If IsNothing(_CFG.Password) Then Return True

        Dim Dlg As New frmDlgPsw
        Dlg.ShowDialog()

        If Dlg.DialogResult = Windows.Forms.DialogResult.OK Then

            Dim Psw As String = Dlg.Psw

            If Psw = Dalrenix.Simple3Des.DecryptData(_CFG.Password) Then

                Return True

            Else

                Return False

            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' Exit is gated by the password. The listener is stopped and the tray icon hidden before
    ''' Application.Exit, so the FormClosing handler lets this close through.
    ''' </summary>
    Private Sub Sal()

        If Not PswChk() Then Return

        If Not IsNothing(_ws) Then

            If _ws.IsRunning Then

                _ws.Stop()

            End If

        End If

        _Tray.Visible = False
        Application.Exit()

    End Sub

    ''' <summary>
    ''' Local addresses, refreshed at each start, used for the WSDL endpoints, the tray text and the
    ''' root page.
    ''' </summary>
    Private _LstIPs As List(Of System.Net.IPAddress)

    ''' <summary>
    ''' Returns without a message when there is no config or port. A running listener is reused. A
    ''' missing or stopped one is replaced, so a changed port takes effect on the next start. MsgErr
    ''' names the step reached and becomes the title of the error box.
    ''' </summary>
    Private Sub SvcW_Ini()

        Dim MsgErr As String = ""

        If IsNothing(_CFG) Then

            Return

        End If

        If IsNothing(_CFG.PrtoSvcW) Then

            Return

        End If

        Try

            MsgErr = "SvcW_Ini: Prefijo local host"

            _LstIPs = Gen.LocalHostIPs_Obt()

            ' The wildcard host makes the listener answer on every local address. On Windows,
            ' HttpListener needs administrator rights or a URL reservation for such a prefix.
            _Pfj = String.Format("http://*:{0}/", _CFG.PrtoSvcW)

            MsgErr = "SvcW_Ini: Pre New"


            If IsNothing(_ws) OrElse Not _ws.IsRunning Then
                MsgErr = "SvcW_Ini: New"
                _ws = New DalrenixWS(_Pfj)

            End If

            MsgErr = "SvcW_Ini: Pre Start"

            If Not _ws.IsRunning Then

                _ws.Start()

            End If

            MsgErr = "SvcW_Ini: Start"

            StMsg_Set("Servicio Web Iniciado")
            Scr_Mdo()


        Catch ex As Exception

            MsgBox(ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, MsgErr)

        End Try

    End Sub

    ''' <summary>
    ''' Only a starting value; SvcW_Ini rebuilds it from the configured port before the listener is
    ''' created.
    ''' </summary>
    Private _Pfj As String = "http://localhost:7777/"

    ''' <summary>
    ''' _ws is not checked for Nothing here. Callers reach this only while it runs: the stop items
    ''' are enabled only then, and Load checks first.
    ''' </summary>
    Private Sub SvcW_Det()


        If Not PswChk() Then Return

        _ws.Stop()

        StMsg_Set("Servicio Web Detenido")
        Scr_Mdo()

    End Sub

    Private Sub StMsg_Set(Optional ByVal Msg As String = "")

        lblStMsg.Text = Msg
        ' Lets the label repaint at once, before the rest of the start or stop finishes.
        My.Application.DoEvents()

    End Sub

    Private Sub chkEsAutoIni_CheckedChanged(sender As Object, e As EventArgs) Handles chkEsAutoIni.CheckedChanged

        If IsNothing(_CFG) Then Return

        If IsNothing(_CFG.EsAutoIni) Then Return

        ' Changes only the copy in memory. It reaches the file when the port box loses focus or
        ' the config is saved.
        _CFG.EsAutoIni = chkEsAutoIni.Checked
        Scr_Mdo()

    End Sub

    Private Sub ctxRstr_Click(sender As Object, e As EventArgs) Handles ctxRstr.Click

        WinRst()

    End Sub

    ''' <summary>
    ''' Saves the whole configuration, the auto-start flag included, as soon as the port box is
    ''' left. The new port applies only when a new listener is created on the next start.
    ''' </summary>
    Private Sub txtPrto_Validated(sender As Object, e As EventArgs) Handles txtPrto.Validated

        If IsNothing(_CFG) Then Return

        _CFG.PrtoSvcW = txtPrto.Text
        _CFG.Save(_NomArchCFG)

    End Sub

    Private Sub Sal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSal.Click, ctxSal.Click

        Sal()

    End Sub

    Private Sub txtPrto_TextChanged(sender As Object, e As EventArgs) Handles txtPrto.TextChanged

        Scr_Mdo()

    End Sub

    Private Sub txtIPHiCC_TextChanged(sender As Object, e As EventArgs)

        Scr_Mdo()

    End Sub

    Private Sub WinRst()

        ' Showing the window is gated by the password, both from the tray and at startup.
        If Not PswChk() Then Return

        Me.WindowState = FormWindowState.Normal
        Me.Visible = True
        Me.ShowInTaskbar = True

    End Sub

    Private Sub WinMin()

        ' Reconfigures the tray each time, so the tooltip picks up the addresses found at the last
        ' start.
        Tray_Set()

        Me.WindowState = FormWindowState.Minimized
        Me.ShowInTaskbar = False

    End Sub

    Private Sub mnuCFGGrd_Click(sender As Object, e As EventArgs) Handles toolGrdCfg.Click, mnuCFGGrd.Click

        CFG_Grd()

    End Sub

    Private Function LstIP_Arm(Optional ByVal Sep As String = ", ") As String


        Dim RspIPs As String = ""
        Dim Sp As String = ""

        If IsNothing(_LstIPs) Then Return ""


        For Each IP As Net.IPAddress In _LstIPs

            RspIPs = RspIPs & Sp & IP.ToString

            Sp = Sep

        Next

        LstIP_Arm = RspIPs

    End Function

    ''' <summary>
    ''' Stores the typed password and saves the file; a cancelled dialog leaves it unchanged. Once a
    ''' password exists, restoring, stopping and exiting all prompt for it, and auto-start at load
    ''' becomes possible.
    ''' </summary>
    Private Sub mnuLock_Click(sender As Object, e As EventArgs) Handles mnuLock.Click

        Dim Dlg As New frmDlgPsw
        Dlg.ShowDialog(Me)

        If Dlg.DialogResult = Windows.Forms.DialogResult.OK Then

            _CFG.Password = Dlg.Psw
            _CFG.Save(_NomArchCFG)

        End If


    End Sub
End Class
