''' <summary>
''' Holds the application settings and persists them as XML: Save writes the instance to a file,
''' creating its folder first, and Load reads one back or builds defaults when the file is missing.
''' The password is held only in encrypted form, because the Password setter encrypts whatever it
''' receives and the getter returns that stored text.
''' </summary>
<Serializable()>
Public Class Config
    Private _EsAutoIni As Boolean
    Private _PrtoSvcW As String
    Private _Psw As String

    Public Property EsAutoIni() As Boolean
        Get
            Return _EsAutoIni
        End Get
        Set(ByVal value As Boolean)
            _EsAutoIni = value
        End Set
    End Property

    Public Property PrtoSvcW() As String
        Get
            Return _PrtoSvcW
        End Get
        Set(ByVal value As String)
            _PrtoSvcW = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return _Psw
        End Get
        Set(ByVal value As String)
            ' The getter returns this encrypted text, so XmlSerializer writes the encrypted form
            ' to the file and callers reading Password get ciphertext rather than what they set.
            _Psw = Simple3Des.EncryptData(value)
        End Set
    End Property

    Public Function Load(ByVal NomArchCFG As String) As Config
        'Deserializa el CFG
        'Si no existe Xml de configuracion entonces defaults
        Dim cf As Config

        ' A missing file is not an error: defaults are returned instead of Nothing, with Password
        ' left unset.
        If Not System.IO.File.Exists(NomArchCFG) Then
            'Defaults
            cf = New Config
            cf.PrtoSvcW = "7777"
            cf.EsAutoIni = True
            Return cf
        End If

        Try
            ' XmlSerializer fills public read-write properties through their setters, which is why
            ' Password passes through EncryptData again while reading.
            Dim Ser As New System.Xml.Serialization.XmlSerializer(GetType(Config))
            Using oReader As IO.TextReader = New IO.StreamReader(NomArchCFG)

                cf = CType(Ser.Deserialize(oReader), Config)
            End Using
            ' El Set de Password cifró otra vez el valor ya cifrado del archivo: se deja como estaba.
            If Not IsNothing(cf._Psw) Then cf._Psw = Simple3Des.DecryptData(cf._Psw)

            Return cf
        Catch exp As Exception
            ' Any read or parse failure returns Nothing, so callers must check the result; only a
            ' missing file produces defaults.
            Return Nothing
        End Try
    End Function

    Public Sub Save(ByVal NomArchCFG As String)
        'Serializa el CFG
        Try
            Dim NomPath = My.Computer.FileSystem.GetParentPath(NomArchCFG)

            If Not System.IO.Directory.Exists(NomPath) Then
                System.IO.Directory.CreateDirectory(NomPath)
            End If
        Catch ex As Exception
            ' A failure creating the folder is only reported, and serialization below is still
            ' attempted.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

        Try
            Dim _XS As New System.Xml.Serialization.XmlSerializer(GetType(Config))
            Dim oWriter As IO.TextWriter = New IO.StreamWriter(NomArchCFG)
            _XS.Serialize(oWriter, Me)
            oWriter.Close()
        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
