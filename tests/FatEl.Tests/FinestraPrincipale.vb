Imports System.IO
Imports Xunit

''' <summary>Start of the main window.</summary>
Public Class FinestraPrincipale
    Implements IClassFixture(Of Ambiente)

    <Fact>
    Public Sub SiApreEMostraLeAziendeDelDatabase()
        ' Each test starts with a new startup, so the window loads the companies from the database
        ' again. The 3000 ms wait lets loading finish before the checks.
        Ambiente.NuovoAvvio()
        Using F As New Frm_Principale
            F.Show()
            Ambiente.Attendi(3000)
            Assert.True(F.Visible)
            ' The test database holds two companies, so the combo must list exactly two entries.
            Assert.Equal(2, F.CboAzienda.Items.Count)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub EsciEIlComandoDiChiusuraChiudonoLaFinestra()
        Ambiente.NuovoAvvio()
        Dim F As New Frm_Principale
        F.Show()
        Ambiente.Attendi(3000)
        F.CmdEsci.PerformClick()
        Ambiente.Attendi(500)
        ' The exit button must dispose the form, not just hide it. The 500 ms wait lets the close
        ' run through the message loop.
        Assert.True(F.IsDisposed)
        ' WM_CLOSE, as the window manager's close button sends it
        F = New Frm_Principale
        F.Show()
        Ambiente.Attendi(3000)
        ' WndProc is protected on Form, so it is reached by reflection and invoked with a message
        ' built for the window's own handle.
        GetType(Form).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, {Message.Create(F.Handle, &H10, IntPtr.Zero, IntPtr.Zero)})
        Ambiente.Attendi(500)
        Assert.True(F.IsDisposed)
    End Sub

    <Fact>
    Public Sub OltreIlBordoDelloSchermoLaFinestraSiBloccaESiSblocca()
        Using F As Frm_Principale = Ambiente.ApriFinestra()
            ' The window is placed 300 pixels from the right edge of its screen, so most of it is
            ' off screen before the background is locked.
            F.Location = New Point(Screen.FromControl(F).Bounds.Right - 300, 0)
            Ambiente.Attendi(500)
            Modulo_Generale.SfondoBloccato(F, True)
            ' Locking adds exactly one control named PB, searched through the whole control tree,
            ' and unlocking must remove it again.
            Assert.Single(F.Controls.Find("PB", True))
            Modulo_Generale.SfondoBloccato(F, False)
            Assert.Empty(F.Controls.Find("PB", True))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub SenzaDatabaseAvvisaEChiude()
        ' The connection points at a port with no database, so startup must warn and close the
        ' window by itself.
        Ambiente.ScriviConfigurazione(Application.StartupPath, "Conf.ini", "127.0.0.1,14399" & vbLf & "sa" & vbLf & "pw" & vbLf & "-" & vbLf & "FATEL" & vbLf)
        Try
            Ambiente.NuovoAvvio()
            Using F As New Frm_Principale
                F.Show()
                Dim Avvisi As List(Of String) = Ambiente.AttendiChiusura(F, 30000)
                Assert.Contains("Stringa di connessione non corretta!", Avvisi)
            End Using
        Finally
            ' This runs in Finally so later tests get a working configuration even when an
            ' assertion fails.
            Ambiente.ScriviOliged(Application.StartupPath)
        End Try
    End Sub

End Class
