' Validates and normalises the settings fields of the main form, then saves them. TextChanged and
' Validating handlers clamp numbers, trim text and fall back to each control's Tag when a field is
' empty or zero. The email and extension checks set e.Cancel so focus stays on a bad field.
' Validating runs before Validated, so TxtCampiGenerale_Validated saves values that are already
' normalised. It writes them to the INI file when Parametri is empty, or otherwise through
' SalvaParametro under numeric keys.
Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    Private Sub TxtSogliaMesi_TextChanged(sender As Object, e As EventArgs) Handles TxtSogliaMesi.TextChanged
        'Correzione valore
        If Val(TxtSogliaMesi.Text) = 0 Then TxtSogliaMesi.Text = "1"
        ' Keeps the value between 1 and 15. For example, "abc" gives Val 0 and becomes "1", and
        ' "20" becomes "15". Setting Text fires this handler again, but the new value is already
        ' in range, so it stops there.
        If Val(TxtSogliaMesi.Text) > 15 Then TxtSogliaMesi.Text = "15"
    End Sub

    Private Sub TxtConnessione_TextChanged(sender As Object, e As EventArgs) Handles TxtConnessione.TextChanged
        ' Any edit of the connection string resets parameter 18 to "False". The save is skipped
        ' while Parametri is Nothing.
        If Parametri IsNot Nothing Then
            SalvaParametro(18, "False")
        End If
    End Sub

    Private Sub TxtProgressivo_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtProgressivo.Validating
        ' Compares against parameter 15, which TxtCampiGenerale_Validated writes from this field
        ' when ND1 is checked. It only warns and leaves e.Cancel unset, so the lower value is
        ' still accepted.
        If Val(TxtProgressivo.Text) < Val(LeggiParametro(15, True)) Then
            MessageBox("Il progressivo impostato è inferiore al progressivo del file dell'ultimo documento inviato" & Environment.NewLine & "Considerare che si potrebbe generare uno scarto causato da questo valore!", Me, 5000, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")
        End If
    End Sub

    Private Sub TxtCampiNumerici_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtSMTPPort.Validating, TxtSFTPPort.Validating, TxtReceivePort.Validating, TxtSogliaMesi.Validating, TxtGiorniLimiteLOGS.Validating, TxtProgressivo.Validating
        ' sender is late-bound, so every listed control must have Text and Tag. Val keeps the
        ' leading number, so "12abc" becomes "12", and "abc" becomes "0", which the next line
        ' replaces with the Tag.
        sender.Text = Val(sender.Text).ToString
        If sender.Text = "0" Then sender.Text = sender.Tag
    End Sub

    Private Sub TxtCampiPEC_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ChkSSL.Validating, TxtEmailMittente.Validating, TxtSMTPHost.Validating, TxtPECPassword.Validating, TxtPECAccount.Validating, TxtNomeVisualizzato.Validating, TxtEmailDestinatario.Validating, TxtReceiveHost.Validating, TxtConnessione.Validating, TxtOggettoInvio.Validating, TxtDescrizioneInvio.Validating
        ' A blank field, or one of only spaces, gets its Tag text. The trim runs after that
        ' fallback, so the Tag text is trimmed too.
        If sender.Text.Trim = "" Then sender.Text = sender.Tag
        sender.Text = sender.Text.Trim
    End Sub

    Private Sub TxtEmail_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtEmailProva.Validating, TxtEmailMittente.Validating
        ' A sender address still equal to its Tag is not checked, and an empty test address is
        ' allowed.
        If sender Is TxtEmailMittente AndAlso TxtEmailMittente.Text = TxtEmailMittente.Tag Then Exit Sub
        If sender Is TxtEmailProva AndAlso TxtEmailProva.Text = "" Then Exit Sub
        If Not ControlloEmail(sender.Text) Then
            MessageBox("L'indirizzo di posta elettronica non è valido!", Me, 1000, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")
            ' Cancelling the event keeps focus in the field until the address passes
            ' ControlloEmail.
            e.Cancel = True
        End If
        If sender.Text.Trim = "" Then sender.Text = sender.Tag
    End Sub

    Private Sub TxtFiltroEstensioni_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtFiltroEstensioni.Validating
        If TxtFiltroEstensioni.Text.Trim = "" Then
            ' An empty filter becomes "*" and skips the extension check.
            TxtFiltroEstensioni.Text = "*"
            Exit Sub
        End If
        If Not ControlloEstensioni(sender.Text) Then
            MessageBox("Le estensioni inserite non sono corrette!", Me, 1000, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly, 0, "Attenzione")
            e.Cancel = True
        End If
        If sender.Text.Trim = "" Then sender.Text = sender.Tag
    End Sub

    Private Sub TxtCampiGenerale_Validated(sender As Object, e As EventArgs) Handles ChkSoloGen.Validated, ChkConfExit.Validated, ChkZipFile.Validated, ChkZipUnico.Validated, RB2.Validated, RB1.Validated, TxtPathSentXML.Validated, RB3.Validated, TxtPathReceivedFiles.Validated, TxtSogliaMesi.Validated, TxtGiorniLimiteLOGS.Validated, TxtProgressivo.Validated, ND2.Validated, ND1.Validated, TxtConnessione.Validated, ChkProgExit.Validated, ChkNoSottocartelle.Validated
        ' An empty Parametri selects the INI branch, and any entries select SalvaParametro. Count
        ' is read without the Nothing check used in TxtConnessione_TextChanged.
        If Parametri.Count = 0 Then
            'Finestra generale
            IniFile.IniWrite("Configurazione generale", "Conferma uscita da pagina", ChkConfExit.Checked.ToString, True)
            IniFile.IniWrite("Configurazione generale", "Conferma uscita da programma", ChkProgExit.Checked.ToString, True)
            IniFile.IniWrite("Configurazione generale", "Soglia mesi visibili", TxtSogliaMesi.Text, True)
            ' A value of 1 gives a fixed caption. Otherwise the "X" in TxtSoglia.Tag is replaced
            ' by the number, so 6 puts "6" in its place. TlpSoglia.Tag keeps the number itself.
            TxtSoglia.Text = IIf(Val(TxtSogliaMesi.Text) = 1, "Visualizza ultimo mese", TxtSoglia.Tag.Replace("X", TxtSogliaMesi.Text))
            TlpSoglia.Tag = Val(TxtSogliaMesi.Text)
            IniFile.IniWrite("Configurazione generale", "Limite cancellazione log", TxtGiorniLimiteLOGS.Text, True)

            'Finestra Generazione
            IniFile.IniWrite("Generazione file XML", "Generare file XML senza spedizione", ChkSoloGen.Checked.ToString, True)
            IniFile.IniWrite("Generazione file XML", "Percorso alternativo di archiviazione", TxtPathSentXML.Text, True)
            ' The stored flag is the inverse of the checkbox, so a checked ChkNoSottocartelle
            ' saves "False".
            IniFile.IniWrite("Generazione file XML", "Organizzazione in cartelle", Convert.ToString(Not ChkNoSottocartelle.Checked), True)

            IniFile.IniWrite("Generazione file XML", "Zippare ogni file XML separatamente", ChkZipFile.Checked.ToString, True)
            IniFile.IniWrite("Generazione file XML", "Zippare più file XML assieme", ChkZipUnico.Checked.ToString, True)
            If ND1.Checked Then
                IniFile.IniWrite("Generazione file XML", "Progressivo interno", ND1.Checked, True)
                IniFile.IniWrite("Generazione file XML", "Ultimo progressivo", TxtProgressivo.Text, True)
            End If
            If ND2.Checked Then
                IniFile.IniWrite("Generazione file XML", "Progressivo interno", ND2.Checked, True)
                ' A connection field still showing its Tag placeholder is saved as an empty
                ' string.
                IniFile.IniWrite("Collegamento Windistri", "Stringa di connessione", IIf(TxtConnessione.Text = TxtConnessione.Tag, "", TxtConnessione.Text), True)
            End If
            IniFile.IniWrite("Generazione file XML", "Zippare più file XML assieme", ChkZipUnico.Checked.ToString, True)

            'Finestra Spedizione
            IniFile.IniWrite("Spedizione file XML", "Spedizione tramite PEC", RB1.Checked.ToString, True)
            IniFile.IniWrite("Spedizione file XML", "Spedizione tramite SFTP", RB2.Checked.ToString, True)
            IniFile.IniWrite("Spedizione file XML", "Spedizione tramite altro canale", RB3.Checked.ToString, True)

            'Finestra Ricezione
            IniFile.IniWrite("Ricezione file", "Percorso alternativo di archiviazione", TxtPathReceivedFiles.Text, True)

        Else
            SalvaParametro(1, ChkConfExit.Checked.ToString())
            SalvaParametro(2, ChkProgExit.Checked.ToString())
            SalvaParametro(8, TxtGiorniLimiteLOGS.Text)
            SalvaParametro(9, TxtSogliaMesi.Text)
            TxtSoglia.Text = IIf(Val(TxtSogliaMesi.Text) = 1, "Visualizza ultimo mese", TxtSoglia.Tag.Replace("X", TxtSogliaMesi.Text))
            TlpSoglia.Tag = Val(TxtSogliaMesi.Text)

            SalvaParametro(11, ChkSoloGen.Checked.ToString)
            SalvaParametro(5, TxtPathSentXML.Text)
            SalvaParametro(19, Convert.ToString(Not ChkNoSottocartelle.Checked))
            SalvaParametro(12, ChkZipFile.Checked.ToString)
            SalvaParametro(13, ChkZipUnico.Checked.ToString)
            ' Only the checked option among ND1 and ND2 writes. ND1 saves "True" with the
            ' progressive number under 15, and ND2 saves "False" with the connection string under
            ' 17.
            If ND1.Checked Then
                SalvaParametro(16, "True")
                SalvaParametro(15, TxtProgressivo.Text)
            End If
            If ND2.Checked Then
                SalvaParametro(16, "False")
                SalvaParametro(17, IIf(TxtConnessione.Text = TxtConnessione.Tag, "", TxtConnessione.Text))
            End If
            ' RB1, RB2 and RB3 map to "0", "1" and "2" under parameter 10.
            If RB1.Checked Then
                SalvaParametro(10, "0")
            End If
            If RB2.Checked Then
                SalvaParametro(10, "1")
            End If
            If RB3.Checked Then
                SalvaParametro(10, "2")
            End If
            SalvaParametro(6, TxtPathReceivedFiles.Text)
        End If
        ' Runs after either branch. Validated on any listed control rewrites the whole set, so
        ' each logged change saves every setting again.
        Debug.LOG("Sono stati modificati i parametri generali")
    End Sub

End Class
