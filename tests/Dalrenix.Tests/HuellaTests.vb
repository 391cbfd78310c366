''' <summary>
''' /valida y /re con Evento 4 u 8 a través del sustituto del servidor de huellas (stubs/HiCCCommunication) en un puerto local.
''' </summary>
Public Class HuellaTests
    Implements IDisposable

    ''' <summary>
    ''' Two free ports are used: one for the fingerprint-server process and one for the program's
    ''' own web service.
    ''' </summary>
    Private ReadOnly _PrtoCH As Integer = Svc.PrtoLibre()
    Private ReadOnly _CH As Diagnostics.Process
    Private ReadOnly _Prto As Integer = Svc.PrtoLibre()
    ''' <summary>
    ''' Field initializers run before the constructor body, so the window is already serving before
    ''' the process starts.
    ''' </summary>
    Private ReadOnly _Frm As Dalrenix.frmRptEvnSvcW = Svc.Frm_Ini(_Prto)

    Public Sub New()
        Dim Exe As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(HuellaTests).Assembly.Location), "HiCCCommunication.exe")
        _CH = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", String.Format("""{0}"" {1}", Exe, _PrtoCH)) With {.UseShellExecute = False})
        ' Polls up to 100 times, 100 ms apart (about 10 s), until the port accepts TCP. If it
        ' never does, the constructor still returns and the tests fail on their calls.
        For i As Integer = 1 To 100
            Try
                Using Cn As New Net.Sockets.TcpClient("127.0.0.1", _PrtoCH)
                    Return
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _CH.Kill()
        Svc.Frm_Fin(_Frm)
    End Sub

    Private Function Comprador(ByVal Id As String) As String
        Return "TipoIdentificador=CC&IdentificadorUsuario=" & Id & "&Nombres=Ana&Apellidos=Diaz&Fecha=2026-12-15&IdentificadorDispositivo=D1"
    End Function

    <Fact>
    Public Sub Valida_CompradorNoRegistrado_RespondeMenosUno()
        ' IP tells /valida where the fingerprint server listens, and an unregistered buyer answers
        ' "-1".
        Assert.Equal("-1", Svc.Rq(_Prto, String.Format("/valida?IP=127.0.0.1:{0}&{1}", _PrtoCH, Comprador("501"))))
    End Sub

    <Fact>
    Public Sub Re_Evento8_RegistraElCompradorYLaSiguienteValidaRespondeCero()
        Dim Valida As String = String.Format("/valida?IP=127.0.0.1:{0}&{1}", _PrtoCH, Comprador("502"))
        ' A /valida runs first, because the Evento 4 test shows that /re answers "-1" when no
        ' /valida came before it.
        Svc.Rq(_Prto, Valida)

        Assert.Contains("true", Svc.Rq(_Prto, "/re?Evento=8&" & Comprador("502")))
        Assert.StartsWith("8" & vbCrLf & "Evento=8" & vbCrLf & "TipoIdentificador=CC" & vbCrLf & "IdentificadorUsuario=502" & vbCrLf,
                          Svc.Rq(_Prto, "/ChkRsp"))

        ' After /re has registered the buyer, the same /valida answers "0".
        Assert.Equal("0", Svc.Rq(_Prto, Valida))
    End Sub

    <Fact>
    Public Sub Re_Evento4_SinIPDeValida_RespondeErrorYSigueAtendiendo()
        Dim Lineas As String() = Svc.Rq(_Prto, "/re?Evento=4&" & Comprador("503")).Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal("-1", Lineas(0))
        ' The fifth line of the error answer names the call that failed.
        Assert.Equal("ActualizarComprador", Lineas(4))
        Assert.Equal("True", Svc.Rq(_Prto, "/ChkWS"))
    End Sub

End Class
