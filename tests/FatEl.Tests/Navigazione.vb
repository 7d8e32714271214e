Imports System.ComponentModel
Imports Xunit

''' <summary>The main window's sections, grid and forward panel (issue: events no code handled).</summary>
Public Class Navigazione
    Implements IClassFixture(Of Ambiente)

    Friend Shared Function Apri() As Frm_Principale
        Ambiente.NuovoAvvio()
        Dim F As New Frm_Principale
        F.Show()
        Ambiente.Attendi(2000)
        F.RD1.Checked = True
        Ambiente.Attendi(1000)
        Return F
    End Function

    Private Shared Function Id(F As Frm_Principale, Riga As Integer) As Integer
        Return F.GridFE1.Rows(Riga).Cells("id").Value
    End Function

    <Fact>
    Public Sub DocumentiInSpedizioneConValoriEStato()
        Using F As Frm_Principale = Apri()
            Assert.Same(F.TabSpedizione, F.TabControlMain.SelectedTab)
            ' Company 1: invoices 1-5 are recent, 6 is older than the threshold.
            Assert.Equal({5, 4, 3, 2, 1}, Enumerable.Range(0, F.GridFE1.RowCount).Select(Function(R) Id(F, R)))
            Dim Generata As DataGridViewRow = F.GridFE1.Rows(4)
            Assert.Equal("IT01234567890_00001.xml", Generata.Cells("nomefilexlm").Value)
            Assert.Equal("Gamma Costruzioni Srl", Generata.Cells("Denominazione_dest").Value)
            Assert.Equal({1, 1, 1, 4, 3}, F.GridFE1.Rows.Cast(Of DataGridViewRow).Select(Function(R) CInt(R.Cells("BtnEsito").Tag)))
            ' Keyboard: space ticks the current row, a letter starts the search.
            F.GridFE1.CurrentCell = F.GridFE1.Rows(4).Cells("id")
            Ambiente.Evento(F.GridFE1, "OnKeyPress", New KeyPressEventArgs(" "c))
            Assert.Equal(1, F.GridFE1.Rows(4).Cells(0).Tag)
            Ambiente.Evento(F.GridFE1, "OnKeyPress", New KeyPressEventArgs("G"c))
            Assert.Equal("G", F.TxtRicercaDati.Text)
            Assert.Equal(1, F.GridFE1.CurrentRow.Index)
            F.CmdSoglia.PerformClick()
            Assert.Equal(6, Id(F, 0))
            Assert.Equal(6, F.GridFE1.RowCount)
            F.CmdEsci1.PerformClick()
            Assert.Same(F.TabMain, F.TabControlMain.SelectedTab)
            Assert.False(F.RD1.Checked)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub IlPannelloDiInoltroRifiutaUnDestinatarioErrato()
        Using F As Frm_Principale = Apri()
            F.CmdTutti.PerformClick()
            F.CmdInviaDocumenti1.PerformClick()
            Assert.True(F.PanelDOC.Visible)
            F.TxtDestinatarioInvio.Text = "studio@pec.studio.test;studio-pec"
            Dim Verifica As New CancelEventArgs
            Ambiente.Evento(F.TxtDestinatarioInvio, "OnValidating", Verifica)
            Assert.True(Verifica.Cancel)
            F.TxtDestinatarioInvio.Text = "studio@pec.studio.test"
            Verifica.Cancel = False
            Ambiente.Evento(F.TxtDestinatarioInvio, "OnValidating", Verifica)
            Assert.False(Verifica.Cancel)
            F.CmdAnnulla3.PerformClick()
            Assert.False(F.PanelDOC.Visible)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub IgnorareGliEsitiRichiedeTreClick()
        Using F As Frm_Principale = Apri()
            Dim Clic As Action = Sub() Ambiente.Evento(F.ChkIgnoraEsiti, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Clic() : Clic()
            Assert.False(F.ChkIgnoraEsiti.Checked)
            Clic()
            Assert.True(F.ChkIgnoraEsiti.Checked)
            Clic()
            Assert.False(F.ChkIgnoraEsiti.Checked)
            ' Unchecked by the program, it takes three clicks again.
            Clic() : Clic() : Clic()
            F.ChkIgnoraEsiti.Checked = False
            Clic() : Clic()
            Assert.False(F.ChkIgnoraEsiti.Checked)
            Clic()
            Assert.True(F.ChkIgnoraEsiti.Checked)
            F.Close()
        End Using
    End Sub

End Class

''' <summary>The sending grid past its first page, on a database of its own.</summary>
Public Class CaricamentoInBackground
    Implements IClassFixture(Of Ambiente)

    <Fact>
    Public Sub OltreLePrimeCentoRigheIlRestoArrivaInBackground()
        For Id As Integer = 1000 To 1119
            Assert.True(Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("INSERT INTO FAT_EL (ditta, id, tipodoc, numerodoc, datadoc, oradoc) VALUES (1, " & Id & ", 'Fattura', '" & Id & "', '01/12/2026', '10:00')"))
        Next
        Using F As Frm_Principale = Navigazione.Apri()
            Dim Fine As Date = Now.AddSeconds(60)
            Do While F.GridFE1.RowCount < 125 AndAlso Now < Fine
                Ambiente.Attendi(200)
            Loop
            Assert.Equal(125, F.GridFE1.RowCount)
            Assert.Equal(1, F.GridFE1.Rows(124).Cells("id").Value)
            F.Close()
        End Using
    End Sub

End Class
