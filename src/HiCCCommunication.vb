''' <summary>
''' Cliente WCF del servicio HiCCCommunication.svc del servidor de huellas (HiCC).
''' </summary>
Namespace HiCCCommunication.SvcClient

    <System.ServiceModel.ServiceContract(Namespace:="http://tempuri.org/")>
    Public Interface IHiCCCommunication

        ''' <summary>
        ''' Both operations send the same six strings by position and get back the service's
        ''' Boolean.
        ''' </summary>
        <System.ServiceModel.OperationContract()>
        Function ActualizarComprador(ByVal TipoIdentificador As String, ByVal IdentificadorUsuario As String,
                                     ByVal Nombres As String, ByVal Apellidos As String,
                                     ByVal Fecha As String, ByVal IdentificadorDispositivo As String) As Boolean

        <System.ServiceModel.OperationContract()>
        Function ValidacionBiometrica(ByVal TipoIdentificador As String, ByVal IdentificadorUsuario As String,
                                      ByVal Nombres As String, ByVal Apellidos As String,
                                      ByVal Fecha As String, ByVal IdentificadorDispositivo As String) As Boolean

    End Interface

    ''' <summary>
    ''' This is a thin WCF proxy: each method forwards its arguments unchanged through the channel
    ''' that ClientBase opens for the named endpoint.
    ''' </summary>
    Public Class HiCCCommunicationClient
        Inherits System.ServiceModel.ClientBase(Of IHiCCCommunication)
        Implements IHiCCCommunication

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' The endpoint name picks the binding settings from the application configuration, and
            ' remoteAddress replaces the address found there. This lets the caller choose the
            ' server at run time.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Function ActualizarComprador(ByVal TipoIdentificador As String, ByVal IdentificadorUsuario As String,
                                            ByVal Nombres As String, ByVal Apellidos As String,
                                            ByVal Fecha As String, ByVal IdentificadorDispositivo As String) As Boolean Implements IHiCCCommunication.ActualizarComprador
            ' The call is synchronous. Communication errors and service faults reach the caller as
            ' exceptions, not as False.
            Return Channel.ActualizarComprador(TipoIdentificador, IdentificadorUsuario, Nombres, Apellidos, Fecha, IdentificadorDispositivo)
        End Function

        Public Function ValidacionBiometrica(ByVal TipoIdentificador As String, ByVal IdentificadorUsuario As String,
                                             ByVal Nombres As String, ByVal Apellidos As String,
                                             ByVal Fecha As String, ByVal IdentificadorDispositivo As String) As Boolean Implements IHiCCCommunication.ValidacionBiometrica
            Return Channel.ValidacionBiometrica(TipoIdentificador, IdentificadorUsuario, Nombres, Apellidos, Fecha, IdentificadorDispositivo)
        End Function

    End Class

End Namespace
