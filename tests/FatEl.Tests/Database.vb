Imports System.IO
Imports Xunit

''' <summary>The host database through the SQL Server stand-in.</summary>
Public Class Database
    Implements IClassFixture(Of Ambiente)

    ''' <summary>
    ''' Each run writes one host's detection file and then checks three things.
    ''' RicercaConfigurazione must pick that host, the connection must read that host's way, and the
    ''' parameters must load. The Finally puts back Oliged.xml and a fresh module state, so later
    ''' tests do not run against another host's settings.
    ''' </summary>
    <Theory>
    <InlineData("Oliged")>
    <InlineData("Oligest")>
    <InlineData("Windistri")>
    Public Sub OgniProgrammaOspiteSiCollegaECaricaIParametri(Programma As String)
        Dim Cartella As String = Application.StartupPath
        ' The Windistri case changes the process's current directory, so the old one is kept here
        ' and restored in the Finally.
        Dim Lavoro As String = Environment.CurrentDirectory
        Try
            Select Case Programma
                Case "Oligest"
                    ' Conf.ini is five CRLF-separated lines: server with port, user, password, a
                    ' dash and the database name.
                    Ambiente.ScriviConfigurazione(Cartella, "Conf.ini", String.Join(vbCrLf, "127.0.0.1," & Ambiente.PortaSQL, "sa", "pw", "-", "FATEL"))
                Case "Windistri"
                    ' Term.ini: 140-character records (60 + 80); records 25-27 hold the connection data.
                    Ambiente.ScriviConfigurazione(Cartella, "Start.exe", "")
                    ' This creates <temp>/fatel-windistri/C:/Oliclient and makes
                    ' <temp>/fatel-windistri the current directory. The relative path
                    ' "C:/Oliclient/Term.ini" below then lands inside that folder on this file
                    ' system.
                    Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "fatel-windistri/C:/Oliclient")).Parent.Parent.FullName
                    Dim Record As String = New String(" "c, 140)
                    ' With the default port the string is 39 characters and sits whole in the
                    ' first 80-character slice, leaving the second and third slices as spaces.
                    ' PadRight(240) is what keeps Substring(80, 80) and Substring(160, 80) from
                    ' throwing.
                    Dim Dati As String = ("P=x;S=127.0.0.1," & Ambiente.PortaSQL & ";U=sa;W=pw;D=FATEL").PadRight(240)
                    ' The file is 24 blank records of 140 characters (3360 characters). Then come
                    ' three records of 60 spaces plus slices 0-79, 80-159 and 160-239 of Dati, one
                    ' slice each in records 25, 26 and 27.
                    File.WriteAllText("C:/Oliclient/Term.ini", String.Concat(Enumerable.Repeat(Record, 24)) &
                        New String(" "c, 60) & Dati.Substring(0, 80) & New String(" "c, 60) & Dati.Substring(80, 80) & New String(" "c, 60) & Dati.Substring(160, 80))
            End Select
            ' The connection object is replaced so the host-specific reader below fills a new
            ' Classe_SQL, not the one NuovoAvvio built from Oliged.xml.
            Modulo_Generale.ConnDB = New Classe_SQL
            Dim Trovato As Modulo_Generale.NomeProgramma = Modulo_Generale.RicercaConfigurazione()
            ' The enum member is compared by name, so each InlineData string must match a
            ' NomeProgramma member exactly.
            Assert.Equal(Programma, Trovato.ToString)
            Dim Letta As Boolean
            Select Case Trovato
                Case Modulo_Generale.NomeProgramma.Oliged : Letta = Modulo_Generale.LeggiSQLConnString_Oliged()
                Case Modulo_Generale.NomeProgramma.Oligest : Letta = Modulo_Generale.LeggiSQLConnString_Oligest()
                ' Only Windistri reaches this branch among the three inline cases.
                Case Else : Letta = Modulo_Generale.LeggiSQLConnString_Windistri()
            End Select
            Assert.True(Letta)
            Modulo_Generale.Parametri = Modulo_Generale.CaricaParametri()
            Assert.Equal("6", Modulo_Generale.LeggiParametro(9, True))
            Assert.Equal(34, Modulo_Generale.Parametri.Count)
        Finally
            ' The order matters. The directory comes back first, then ScriviOliged deletes
            ' Start.exe and Conf.ini, so Oliged is detected again. NuovoAvvio then reads its
            ' connection string anew.
            Environment.CurrentDirectory = Lavoro
            Ambiente.ScriviOliged(Cartella)
            Ambiente.NuovoAvvio()
        End Try
    End Sub

    <Fact>
    Public Sub ScritturaELetturaDiUnValore()
        Assert.True(Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_EL SET esitoZip = 'OK' WHERE ditta = 1 AND id = 2"))
        Assert.Equal("OK", Ambiente.Valore("SELECT esitoZip FROM FAT_EL WHERE ditta = 1 AND id = 2"))
        ' The same statement as the zip error path of the send: a column set twice is refused and
        ' nothing of it is kept.
        Assert.False(Modulo_Generale.ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_EL SET esitoZip = 'Errore', inviatoXlm = '0', esitoZip = 'Errore' WHERE ditta = 1 AND id = 2"))
        ' A refused statement must leave its message in ERRORE.
        Assert.NotEqual("", Modulo_Generale.ConnDB.ERRORE)
        ' Both columns still hold their earlier values, so nothing of the failed statement reached
        ' the row.
        Assert.Equal("OK", Ambiente.Valore("SELECT esitoZip FROM FAT_EL WHERE ditta = 1 AND id = 2"))
        Assert.Equal("1", Ambiente.Valore("SELECT inviatoXlm FROM FAT_EL WHERE ditta = 1 AND id = 2"))
    End Sub

    <Fact>
    Public Sub IDocumentiHannoLEsitoCalcolato()
        ' The view holds the rows of company 1, and the dictionary below maps each id to its esito
        ' text.
        Dim Documenti As DataView = Modulo_Generale.CaricaDataView(Modulo_Generale.TabelleFE.FAT_EL, 1)
        Dim Esiti = Documenti.Cast(Of DataRowView).ToDictionary(Function(R) CInt(R("id")), Function(R) CStr(R("esito")))
        Assert.Equal("1000", Esiti(1))
        Assert.Equal("1100", Esiti(2))
        Assert.Equal("0000", Esiti(4))
        ' Find matches the view's two sort columns against 1 and 1. With no matching row it gives
        ' -1, and indexing the view with -1 throws.
        Assert.Equal(New Date(2026, 11, 3, 9, 30, 0), Documenti(Documenti.Find({1, 1}))("datafe"))
    End Sub

End Class
