Imports System.ComponentModel
Imports System.IO
Imports Xunit

''' <summary>The main window's sections, grid and forward panel.</summary>
Public Class Navigazione
    Implements IClassFixture(Of Ambiente)

    ''' <summary>
    ''' This helper is shared with the other test classes: a new startup, the main window, then RD1
    ''' checked, which the first test expects to select the sending tab. The 1000 ms wait lets the
    ''' grid fill.
    ''' </summary>
    Friend Shared Function Apri() As Frm_Principale
        Ambiente.NuovoAvvio()
        Dim F As Frm_Principale = Ambiente.ApriFinestra()
        F.RD1.Checked = True
        Ambiente.Attendi(1000)
        Return F
    End Function

    Private Shared Function Id(F As Frm_Principale, Riga As Integer) As Integer
        ' Reads the id cell of a grid row, so the row order can be compared with expected document
        ' ids.
        Return F.GridFE1.Rows(Riga).Cells("id").Value
    End Function

    <Fact>
    Public Sub DocumentiInSpedizioneConValoriEStato()
        Using F As Frm_Principale = Apri()
            Assert.Same(F.TabSpedizione, F.TabControlMain.SelectedTab)
            ' The sending grid lists the documents in descending id order, 6 down to 1.
            Assert.Equal({6, 5, 4, 3, 2, 1}, Enumerable.Range(0, F.GridFE1.RowCount).Select(Function(R) Id(F, R)))
            Dim Generata As DataGridViewRow = F.GridFE1.Rows(5)
            Assert.Equal("IT01234567890_00001.xml", Generata.Cells("nomefilexlm").Value)
            Assert.Equal("Gamma Costruzioni Srl", Generata.Cells("Denominazione_dest").Value)
            ' Each row's outcome button carries a status code in its Tag. Read top to bottom, ids
            ' 6 to 3 have 1, id 2 has 4 and id 1 has 3.
            Assert.Equal({1, 1, 1, 1, 4, 3}, F.GridFE1.Rows.Cast(Of DataGridViewRow).Select(Function(R) CInt(R.Cells("BtnEsito").Tag)))
            ' Keyboard: space ticks the current row, a letter starts the search.
            F.GridFE1.CurrentCell = F.GridFE1.Rows(5).Cells("id")
            ' OnKeyPress is protected, so Ambiente.Evento raises it as if typed. The tick lands in
            ' the Tag of the row's first cell.
            Ambiente.Evento(F.GridFE1, "OnKeyPress", New KeyPressEventArgs(" "c))
            Assert.Equal(1, F.GridFE1.Rows(5).Cells(0).Tag)
            Ambiente.Evento(F.GridFE1, "OnKeyPress", New KeyPressEventArgs("G"c))
            Assert.Equal("G", F.TxtRicercaDati.Text)
            ' Typing a letter fills the search box and moves the current row to index 0.
            Assert.Equal(0, F.GridFE1.CurrentRow.Index)
            ' With the 6-month threshold, invoice 6 (October 2025) is hidden.
            F.CmdSoglia.PerformClick()
            ' Only membership is checked, so the order of the remaining rows is free to change
            ' with the threshold.
            Assert.DoesNotContain(6, Enumerable.Range(0, F.GridFE1.RowCount).Select(Function(R) Id(F, R)))
            F.CmdEsci1.PerformClick()
            ' The sending tab's exit goes back to the main tab and leaves RD1 unchecked.
            Assert.Same(F.TabMain, F.TabControlMain.SelectedTab)
            Assert.False(F.RD1.Checked)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LeSpunteRestanoDopoIlFiltroESiAzzeranoColReset()
        Using F As Frm_Principale = Apri()
            ' Fatture.Clicca and Fatture.Riga come from another test class. Column 0 is the tick
            ' column, clicked here on the rows of ids 4 and 2.
            Fatture.Clicca(F.GridFE1, 0, Fatture.Riga(F.GridFE1, 4))
            Fatture.Clicca(F.GridFE1, 0, Fatture.Riga(F.GridFE1, 2))
            ' Filter on "to create" and "no outcome yet": invoice 1 (created, to send) goes, the ticks stay
            F.CmdFiltri.PerformClick()
            F.ChkEsito1.Checked = False
            F.ChkEsito2.Checked = True
            F.ChkEsito5.Checked = True
            F.CmdOK1.PerformClick()
            Ambiente.Attendi(500)
            ' Five rows remain after the filter, in descending order, and the ticks of ids 4 and 2
            ' sit at positions 2 and 4.
            Assert.Equal({0, 0, 1, 0, 1}, F.GridFE1.Rows.Cast(Of DataGridViewRow).Select(Function(R) CInt(R.Cells(0).Tag)))
            Fatture.Clicca(F.GridFE1, 0, Fatture.Riga(F.GridFE1, 4))
            ' Clicking id 4 again unticks it, so of the two ticks one is left, and Label6 shows
            ' that count.
            Assert.Equal("Selezionati 1 record", F.Label6.Text)
            ' Removing the filter resets the selection
            F.CmdCancellaFiltri.PerformClick()
            Fatture.Clicca(F.GridFE1, 0, Fatture.Riga(F.GridFE1, 3))
            ' The reset cleared every tick, so one click on id 3 gives a count of 1, not 3.
            Assert.Equal("Selezionati 1 record", F.Label6.Text)
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub IlFiltroDopoIlCambioDAziendaMostraLeSueRighe()
        Using F As Frm_Principale = Apri()
            ' Index 1 is the second company. The customer list and the filter must work on its
            ' documents, not those loaded for the first.
            F.CboAzienda.SelectedIndex = 1
            F.CmdFiltri.PerformClick()
            F.LsvClienti.FindItemWithText("Zeta Informatica Srl").Checked = True
            F.CmdOK1.PerformClick()
            Ambiente.Attendi(500)
            ' Only documents 9 and 7 belong to that customer, again in descending id order.
            Assert.Equal({9, 7}, Enumerable.Range(0, F.GridFE1.RowCount).Select(Function(R) Id(F, R)))
            F.Close()
        End Using
    End Sub

    <Fact>
    Public Sub LaColonnaDelloStatoEIlCampoPasswordPrendonoIlMouse()
        Using F As Frm_Principale = Apri()
            ' The move is simulated 5 pixels inside the top-left corner of column 4 in row 0.
            Dim Cella As Rectangle = F.GridFE1.GetCellDisplayRectangle(4, 0, False)
            Ambiente.Evento(F.GridFE1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, Cella.X + 5, Cella.Y + 5, 0))
            ' Over the status column the grid switches away from the default cursor.
            Assert.NotEqual(Cursors.Default, F.GridFE1.Cursor)
            F.RD3.Checked = True
            F.TabConfigurazione.SelectedTab = F.TabAziendePEC
            F.TxtPECPassword.Text = "alfa2026"
            Ambiente.Attendi(500)
            ' At 5 pixels from the right edge of the password box, the cursor must not be the text
            ' I-beam.
            Ambiente.Evento(F.TxtPECPassword, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, F.TxtPECPassword.Width - 5, 5, 0))
            Assert.NotEqual(Cursors.IBeam, F.TxtPECPassword.Cursor)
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
            ' Validating is raised by reflection with a CancelEventArgs. Cancel set to True means
            ' the text was refused: a list whose second part is not an address fails, and a single
            ' address passes.
            Ambiente.Evento(F.TxtDestinatarioInvio, "OnValidating", Verifica)
            Assert.True(Verifica.Cancel)
            F.TxtDestinatarioInvio.Text = "studio@pec.studio.test"
            ' The same args object is reused, so Cancel must be reset or the second check would
            ' read the first result.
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
            ' A left click at 5,5 inside the check box, raised through its protected OnMouseClick.
            Dim Clic As Action = Sub() Ambiente.Evento(F.ChkIgnoraEsiti, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Clic() : Clic()
            ' Two clicks leave the box unchecked. Only the third checks it, and one more click
            ' unchecks it at once.
            Assert.False(F.ChkIgnoraEsiti.Checked)
            Clic()
            Assert.True(F.ChkIgnoraEsiti.Checked)
            Clic()
            Assert.False(F.ChkIgnoraEsiti.Checked)
            ' Unchecked by the program, it takes three clicks again.
            Clic() : Clic() : Clic()
            ' Unchecking in code restarts the count, so two clicks after it still do nothing.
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

    ''' <summary>Adds invoices 1000 to Ultimo to company 1 and opens its sending grid once they are loaded.</summary>
    Friend Shared Function ApriConAltreRighe(Ultimo As Integer) As Frm_Principale
        ' Ids from 1000 up do not clash with the sample documents. Each insert must succeed or the
        ' test stops here.
        For Id As Integer = 1000 To Ultimo
            Assert.True(Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("INSERT INTO FAT_EL (ditta, id, tipodoc, numerodoc, datadoc, oradoc) VALUES (1, " & Id & ", 'Fattura', '" & Id & "', '01/12/2026', '10:00')"))
        Next
        Dim F As Frm_Principale = Navigazione.Apri()
        Dim Fine As Date = Now.AddSeconds(60)
        ' Waits up to 60 seconds for the 6 sample rows plus Ultimo - 1000 + 1 inserted rows, which
        ' is Ultimo - 1000 + 7. For 1119 that is 120 + 6 = 126.
        Do While F.GridFE1.RowCount < Ultimo - 1000 + 7 AndAlso Now < Fine
            Ambiente.Attendi(200)
        Loop
        Return F
    End Function

    <Fact>
    Public Sub OltreLePrimeCentoRigheIlRestoArrivaInBackground()
        Using F As Frm_Principale = ApriConAltreRighe(1119)
            ' 1119 inserts 120 rows, more than the first hundred, so 126 rows mean the rest were
            ' loaded as well.
            Assert.Equal(126, F.GridFE1.RowCount)
            ' The last row is the oldest sample document, id 1, so the descending order holds
            ' across both loads.
            Assert.Equal(1, F.GridFE1.Rows(125).Cells("id").Value)
            F.Close()
        End Using
    End Sub

End Class

''' <summary>The PDF viewer's toolbar on a grid print of several pages, on a database of its own.</summary>
Public Class StampaDellaGriglia
    Implements IClassFixture(Of Ambiente)

    <Fact>
    Public Sub IPulsantiDelVisoreFunzionanoNellaLoroCellaEStampanoSullaStampante()
        ' 1199 adds 200 rows, 206 in all, enough for a print of several pages.
        Using F As Frm_Principale = CaricamentoInBackground.ApriConAltreRighe(1199)
            F.CmdStampaSpedizione.PerformClick()
            F.TabAnteprima.SelectedTab = F.TabPDF
            Ambiente.Attendi(500)
            Assert.InRange(F.PDFDocumentViewer.PageCount, 3, 100)
            ' The button in the cell of "next page" (column 6) is the one that goes to page 2.
            Dim Larghezze As Integer() = F.TlpPDF.GetColumnWidths()
            ' The first six column widths summed give the left edge of column 6. Half its width
            ' and half the first row's height give the centre of that cell.
            Dim Punto As New Point(Larghezze.Take(6).Sum() + Larghezze(6) \ 2, F.TlpPDF.GetRowHeights()(0) \ 2)
            CType(F.TlpPDF.GetChildAtPoint(Punto), Button).PerformClick()
            Assert.Equal(2, F.PDFDocumentViewer.CurrentPageNumber)
            ' Printed through the print dialog to the default queue of CUPS, cups-pdf writes the PDF into ~/PDF.
            Dim Uscita As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
            ' The file count is taken before printing, so a new PDF shows up as the count growing
            ' by exactly one.
            Dim Prima As Integer = If(Directory.Exists(Uscita), Directory.GetFiles(Uscita).Length, 0)
            ' The handler is set before the click, so the print dialog that the click opens gets
            ' its accept button pressed.
            Fatture.Rispondi(Sub(D) CType(D.AcceptButton, Button).PerformClick())
            F.CmdPDF1.PerformClick()
            Dim Fine As Date = Now.AddSeconds(30)
            ' Polls for up to 30 seconds, because the PDF is written by the print system outside
            ' this process.
            Do While (Not Directory.Exists(Uscita) OrElse Directory.GetFiles(Uscita).Length = Prima) AndAlso Now < Fine
                Ambiente.Attendi(200)
            Loop
            Assert.Equal(Prima + 1, Directory.GetFiles(Uscita).Length)
            F.Close()
        End Using
    End Sub

End Class
