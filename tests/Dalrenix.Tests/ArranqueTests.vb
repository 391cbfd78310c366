Imports Dalrenix

''' <summary>
''' These tests drive the window the way a user would and check the real HTTP port after each
''' toolbar action.
''' </summary>
Public Class ArranqueTests

    <Fact>
    Public Sub SinCFG_AbreConPuerto7777_IniciaDetieneYReiniciaElServicio()
        ' With no CFG.xml, the window must fall back to port 7777 with auto-start checked.
        IO.File.Delete(Svc.NomArchCFG)
        Using Frm As New frmRptEvnSvcW
            Frm.Show()
            Assert.Equal("7777", Frm.txtPrto.Text)
            Assert.True(Frm.chkEsAutoIni.Checked)

            Frm.toolIniSvcW.PerformClick()
            Assert.Equal("Servicio Web Iniciado", Frm.lblStMsg.Text)
            Assert.Equal("True", Svc.Rq(7777, "/ChkWS"))

            Frm.toolDetSvcW.PerformClick()
            Assert.Equal("Servicio Web Detenido", Frm.lblStMsg.Text)
            Assert.True(Frm.toolIniSvcW.Enabled)
            ' Once stopped, the port refuses connections, so WebClient throws.
            Assert.Throws(Of Net.WebException)(Function() Svc.Rq(7777, "/ChkWS"))

            ' Starting again proves the service can restart after a stop.
            Frm.toolIniSvcW.PerformClick()
            Assert.Equal("True", Svc.Rq(7777, "/ChkWS"))
            Frm.toolDetSvcW.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub Guardar_EscribePuertoYAutoIniciarEnCFG()
        Dim Frm = Svc.Frm_Ini(Svc.PrtoLibre())
        Try
            Frm.txtPrto.Text = "8123"
            Frm.chkEsAutoIni.Checked = True
            Frm.toolGrdCfg.PerformClick()

            ' Reading back the file that the save button wrote confirms that both values were
            ' stored.
            Dim Cf As Config = New Config().Load(Svc.NomArchCFG)
            Assert.Equal("8123", Cf.PrtoSvcW)
            Assert.True(Cf.EsAutoIni)
        Finally
            Svc.Frm_Fin(Frm)
        End Try
    End Sub

End Class
