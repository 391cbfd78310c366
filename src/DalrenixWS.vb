''' <summary>
''' Servidor HTTP del Servicio Web: escucha en el prefijo dado y entrega cada solicitud en RequestReceived.
''' </summary>
Public Class DalrenixWS

    ''' <summary>
    ''' Raised on the listener's background thread once for each request. Escuchar closes the
    ''' response afterwards, so a handler only writes it.
    ''' </summary>
    Public Event RequestReceived(ByVal sender As Object, ByVal context As System.Net.HttpListenerContext)

    Private ReadOnly _Pfj As String
    Private _Lsn As System.Net.HttpListener

    Public Sub New(ByVal Pfj As String)

        _Pfj = Pfj

    End Sub

    Public ReadOnly Property IsRunning() As Boolean
        Get
            ' The Nothing check comes first because _Lsn exists only after Start.
            Return (Not IsNothing(_Lsn)) AndAlso _Lsn.IsListening
        End Get
    End Property

    Public Sub Start()

        ' Each Start builds a new listener, which lets a stopped server start again.
        _Lsn = New System.Net.HttpListener
        _Lsn.Prefixes.Add(_Pfj)
        _Lsn.Start()

        Dim Hilo As New System.Threading.Thread(AddressOf Escuchar)
        Hilo.IsBackground = True
        ' The listener is passed as the thread argument, so the loop keeps using this listener
        ' even if a later Start replaces _Lsn.
        Hilo.Start(_Lsn)

    End Sub

    Public Sub [Stop]()

        If IsNothing(_Lsn) Then Return

        _Lsn.Stop()
        _Lsn.Close()

    End Sub

    Private Sub Escuchar(ByVal Lsn As Object)

        Dim Listener As System.Net.HttpListener = Lsn

        Do While Listener.IsListening

            Dim context As System.Net.HttpListenerContext

            Try

                ' This call blocks until a request arrives. Once Stop closes the listener it
                ' throws, and the Return ends the thread.
                context = Listener.GetContext()

            Catch ex As Exception

                Return

            End Try

            Try

                RaiseEvent RequestReceived(Me, context)

            Catch ex As Exception

                ' A handler's exception is only printed, so one bad request doesn't end the loop.
                Console.WriteLine(ex.Message)

            End Try

            Try

                ' The response is sent even when the handler failed. Errors from a response the
                ' handler already closed are ignored.
                context.Response.Close()

            Catch ex As Exception

            End Try

        Loop

    End Sub

End Class
