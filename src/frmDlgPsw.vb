''' <summary>
''' Modal dialog that collects a password: every edit of txtPsw is copied into _Psw, so Psw holds
''' the typed text after closing, and OK or Cancel sets DialogResult for the caller to check.
''' </summary>
Public Class frmDlgPsw

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private _Psw As String = ""
    Public Property Psw() As String
        Get
            Return _Psw
        End Get
        Set(ByVal value As String)
            ' This changes only the field, not txtPsw, so a preset value is not shown and the
            ' first keystroke replaces it.
            _Psw = value
        End Set
    End Property

    Private Sub txtPsw_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPsw.TextChanged
        _Psw = txtPsw.Text
    End Sub

    Private Sub frmDlgPsw_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        txtPsw.Focus()
    End Sub
End Class
