' Stand-in for the fingerprint server's WCF service (HiCCCommunication.svc), which can't be had here.
' It hosts the program's own contract IHiCCCommunication on http://127.0.0.1:PORT/HiCCCommunication.svc
' and keeps the buyers it is sent in memory:
'   ActualizarComprador registers the buyer (False when TipoIdentificador or IdentificadorUsuario is empty);
'   ValidacionBiometrica is True only for a buyer registered so far.
' Start: mono HiCCCommunication.exe PORT
Imports HiCCStub.HiCCCommunication.SvcClient

<System.ServiceModel.ServiceBehavior(InstanceContextMode:=System.ServiceModel.InstanceContextMode.Single,
                                     ConcurrencyMode:=System.ServiceModel.ConcurrencyMode.Single)>
Public Class HiCCServidor
    Implements IHiCCCommunication

    Private ReadOnly _Compradores As New Dictionary(Of String, String)

    Public Function ActualizarComprador(TipoIdentificador As String, IdentificadorUsuario As String, Nombres As String, Apellidos As String,
                                        Fecha As String, IdentificadorDispositivo As String) As Boolean Implements IHiCCCommunication.ActualizarComprador
        Dim EsOk As Boolean = Not String.IsNullOrEmpty(TipoIdentificador) AndAlso Not String.IsNullOrEmpty(IdentificadorUsuario)
        If EsOk Then
            _Compradores(TipoIdentificador & ":" & IdentificadorUsuario) = String.Join("|", Nombres, Apellidos, Fecha, IdentificadorDispositivo)
        End If
        Console.WriteLine("ActualizarComprador {0} {1} {2} {3} {4} {5} -> {6}", TipoIdentificador, IdentificadorUsuario, Nombres, Apellidos, Fecha, IdentificadorDispositivo, EsOk)
        Return EsOk
    End Function

    Public Function ValidacionBiometrica(TipoIdentificador As String, IdentificadorUsuario As String, Nombres As String, Apellidos As String,
                                         Fecha As String, IdentificadorDispositivo As String) As Boolean Implements IHiCCCommunication.ValidacionBiometrica
        Dim EsOk As Boolean = _Compradores.ContainsKey(TipoIdentificador & ":" & IdentificadorUsuario)
        Console.WriteLine("ValidacionBiometrica {0} {1} {2} {3} {4} {5} -> {6}", TipoIdentificador, IdentificadorUsuario, Nombres, Apellidos, Fecha, IdentificadorDispositivo, EsOk)
        Return EsOk
    End Function

End Class

Module Program

    Sub Main(args As String())
        Dim Prto As String = If(args.Length > 0, args(0), "8080")
        Dim Host As New System.ServiceModel.ServiceHost(New HiCCServidor, New Uri(String.Format("http://127.0.0.1:{0}/HiCCCommunication.svc", Prto)))
        Host.AddServiceEndpoint(GetType(IHiCCCommunication), New System.ServiceModel.BasicHttpBinding, "")
        Host.Open()
        Console.WriteLine("HiCCCommunication stand-in listening on {0}", Host.BaseAddresses(0))
        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
    End Sub

End Module
