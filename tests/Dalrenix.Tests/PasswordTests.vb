Imports Dalrenix

Public Class PasswordTests

    ''' <summary>Otra ejecución del programa: guarda la contraseña en CFG.xml desde otro AppDomain.</summary>
    Private Shared Sub GuardarEnOtraEjecucion()
        ' The setter is given plain text, yet the test decrypts the stored value, so it expects
        ' Password to hold the encrypted form.
        Dim Cf As New Config With {.PrtoSvcW = "7777", .EsAutoIni = True}
        Cf.Password = "abc"
        Cf.Save(Svc.NomArchCFG)
    End Sub

    <Fact>
    Public Sub ContrasenaGuardadaEnOtraEjecucion_SeLeeYSoloCoincideLaCorrecta()
        ' The new domain copies this domain's setup and so writes the same CFG.xml path. Nothing
        ' it keeps in memory reaches this domain, so only the file links the two runs.
        Dim Dom As AppDomain = AppDomain.CreateDomain("OtraEjecucion", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            Dom.DoCallBack(AddressOf GuardarEnOtraEjecucion)
        Finally
            AppDomain.Unload(Dom)
        End Try

        Dim Cf As Config = New Config().Load(Svc.NomArchCFG)
        ' The file is deleted before the asserts, so a failure leaves no CFG.xml behind for other
        ' tests.
        IO.File.Delete(Svc.NomArchCFG)
        Assert.True("abc" = Simple3Des.DecryptData(Cf.Password))
        Assert.False("abd" = Simple3Des.DecryptData(Cf.Password))
    End Sub

    ''' <summary>Contesta el próximo diálogo de contraseña con Psw, como lo haría el usuario.</summary>
    Private Shared Sub Responder(ByVal Psw As String)
        ' A WinForms timer ticks on the UI thread, so it still runs inside a modal dialog's
        ' message loop and can fill that dialog in.
        Dim Tmr As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler Tmr.Tick,
            Sub()
                For Each Dlg As frmDlgPsw In Windows.Forms.Application.OpenForms.OfType(Of frmDlgPsw).ToList
                    ' The timer is disposed on the first tick that finds a dialog, so each call
                    ' answers only one dialog.
                    Tmr.Dispose()
                    Dlg.txtPsw.Text = Psw
                    Dlg.OK_Button.PerformClick()
                Next
            End Sub
        Tmr.Start()
    End Sub

    <Fact>
    Public Sub ConContrasenaYAutoIniciar_IniciaOcultaYRestaurarSoloConLaContrasenaMuestraLaVentana()
        Dim Prto As Integer = Svc.PrtoLibre()
        Dim Cf As New Config With {.PrtoSvcW = CStr(Prto), .EsAutoIni = True}
        Cf.Password = "abc"
        Cf.Save(Svc.NomArchCFG)
        Dim Frm As New frmRptEvnSvcW
        Try
            Frm.Show()
            Windows.Forms.Application.DoEvents()
            ' Auto-start makes the service answer right after Show. ShowInTaskbar False means
            ' that, because a password is set, the window started hidden.
            Assert.Equal("True", Svc.Rq(Prto, "/ChkWS"))
            Assert.False(Frm.ShowInTaskbar)

            ' A wrong password must leave the window hidden.
            Responder("xyz")
            Frm.ctxRstr.PerformClick()
            Assert.False(Frm.ShowInTaskbar)

            Responder("abc")
            Frm.ctxRstr.PerformClick()
            ' DoEvents lets the restore take effect before the checks.
            Windows.Forms.Application.DoEvents()
            Assert.True(Frm.ShowInTaskbar)
            Assert.Equal(Windows.Forms.FormWindowState.Normal, Frm.WindowState)
        Finally
            ' An answer is queued in case stopping the service or closing the window asks for the
            ' password.
            Responder("abc")
            Svc.Frm_Fin(Frm)
        End Try
    End Sub

    <Fact>
    Public Sub ContrasenaDeBloqueoVacia_SeGuardaSinCerrarElPrograma()
        Dim Frm As frmRptEvnSvcW = Svc.Frm_Ini(Svc.PrtoLibre())
        Try
            ' An empty lock password must be stored as an encrypted empty string without closing
            ' the program.
            Responder("")
            Frm.mnuLock.PerformClick()
            Dim Cf As Config = New Config().Load(Svc.NomArchCFG)
            Assert.NotNull(Cf.Password)
            Assert.Equal("", Simple3Des.DecryptData(Cf.Password))
        Finally
            Responder("")
            Svc.Frm_Fin(Frm)
        End Try
    End Sub

End Class
