''' <summary>
''' Password dialog that shows itself modally from its constructor, like Frm_MsgBox. The caller
''' reads Risultato once New returns: True only when the entry is accepted.
''' </summary>
Public Class Frm_Password

    Private _ModoPassword As ModePassword
    Private _Risultato As Boolean = False

    Public ReadOnly Property Risultato As Boolean
        Get
            Return _Risultato
        End Get
    End Property

    Public Sub New(ByVal Titolo As String, ByVal FormPadre As Control, Optional ByVal TipoIcona As MsgBoxStyle = MsgBoxStyle.Information, Optional ByVal ModoPassword As ModePassword = ModePassword.Password)

        ' This call is required by the designer.
        InitializeComponent()
        Try
            _ModoPassword = ModoPassword
            LblTitolo.Text = Titolo.Trim
            LblPassword.Text = IIf(ModoPassword = ModePassword.Password, "Password", "Passphrase")
            If TipoIcona = MsgBoxStyle.Critical Then
                PictureIcona.Image = My.Resources.Msgbox_Critical
            ElseIf TipoIcona = MsgBoxStyle.Information Then
                PictureIcona.Image = My.Resources.MsgBox_Info
            ElseIf TipoIcona = MsgBoxStyle.Exclamation Then
                PictureIcona.Image = My.Resources.Msgbox_Attenzione
            ElseIf TipoIcona = MsgBoxStyle.Question Then
                PictureIcona.Image = My.Resources.Msgbox_Domanda
            End If
            Me.Left = FormPadre.Left + (FormPadre.Width - Me.Width) / 2
            Me.Top = FormPadre.Top + (FormPadre.Height - Me.Height) / 2
        Catch ex As Exception
            _Risultato = False
        End Try
        Me.ShowDialog()
    End Sub

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles CmdOK.Click
        ' Password interna: solo la password del giorno; passphrase esterna: qualunque testo non vuoto
        If _ModoPassword = ModePassword.Password Then
            _Risultato = TxtPassword.Text <> "" AndAlso TxtPassword.Text = PasswordGiornaliera()
        Else
            _Risultato = TxtPassword.Text <> ""
        End If
        Me.Close()
    End Sub

    Private Sub CmdAnnulla_Click(sender As Object, e As EventArgs) Handles CmdAnnulla.Click
        _Risultato = False
        Me.Close()
    End Sub

End Class
