' Holds the shared state and helpers of the application. Main creates the log, INI and two SQL
' objects and makes the archive folders under the startup path. It then either opens the main form
' or, with two or three arguments, runs ExecThread on a separate STA thread; that thread hands off
' to e-mail forwarding or to the GENERA/INVIA/VISUALIZZA automation and raises ClasseInvio with
' the outcome. Connection settings come from one of three configuration files picked by
' RicercaConfigurazione and go into ConnDB, which the parameter, company and table loaders then
' query. Parametri and DatiAziende are hashtables of hashtables keyed "ID" plus a number, and must
' be loaded before LeggiParametro, ControlloPassword or CheckTabella read them.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

Module Modulo_Generale

#Region "Variabili"

#Region "Strutture & Enumerazioni"


    ''' <summary>
    ''' Values returned by RicercaConfigurazione; zero is not a member and is what that function
    ''' returns when no marker file is found.
    ''' </summary>
    Friend Enum NomeProgramma
        Windistri = 1
        Oligest = 2
        Oliged = 3
    End Enum

    ''' <summary>
    ''' One fixed-width record of the terminal file read by LeggiSQLConnString_Windistri: clientdes
    ''' takes the first 60 characters and clientinfo the next 80 of each 140-character block.
    ''' </summary>
    Structure Recordoliclient
        Dim clientdes As String
        Dim clientinfo As String
    End Structure

    ''' <summary>
    ''' Member names double as SQL table names, because CaricaDataView and CheckTabella put
    ''' DatiTabella.ToString() straight into statements, so renaming a member changes the table
    ''' queried. The numeric values matter too: the paging branch of CaricaDataView compares a
    ''' view's row count with them.
    ''' </summary>
    Friend Enum TabelleFE
        FAT_EL = 0
        FAT_ELDET = 1
        FAT_ELIVA = 2
        FAT_ELDDT = 3
        FAT_ELTRA = 4
        FAT_ELPAG = 5
        FAT_ARCARR = 6
        FAT_ELLOG = 7
        FAT_ELMAIL = 8
    End Enum

#End Region


    ''' <summary>
    ''' Created in Main before the form or the command-line thread starts; the helpers below call
    ''' them directly, so they must exist first.
    ''' </summary>
    Friend IniFile As Classe_INI
    Friend Debug As Classe_LOG
    Friend ConnDB As Classe_SQL
    ''' <summary>
    ''' Second connection, used only for the progressive counter; CaricaProgressivoWindistri fills
    ''' its SQLConnect the first time it runs.
    ''' </summary>
    Friend ConnWindistri As Classe_SQL

    ''' <summary>
    ''' Shaped like the result of CaricaAziende: outer key "ID" plus id_ditta, inner table mapping
    ''' each FAT_ELPARAM column name to its value; CheckTabella walks its keys to find a row's
    ''' company.
    ''' </summary>
    Friend DatiAziende As Hashtable
    ''' <summary>
    ''' Shaped like the result of CaricaParametri: outer key "ID" plus the FAT_ELPARAP id, inner
    ''' table mapping column names to values; LeggiParametro and SalvaParametro read and write its
    ''' "valore" entries.
    ''' </summary>
    Friend Parametri As Hashtable

    ''' <summary>
    ''' Page size for CaricaDataView: the TOP clause of a limited first load and the width of each
    ''' later ROW_NUMBER window.
    ''' </summary>
    Friend Const RecordIniziali As Integer = 100

    ''' <summary>
    ''' Each folder name starts and ends with a backslash so it can go straight after
    ''' Application.StartupPath and be followed by a file or subfolder name.
    ''' </summary>
    Friend Const ArcLOGS As String = "\LOG\"
    Friend Const ArcPDF As String = "\PDF\"
    Friend Const ArcXSL As String = "\Archivio_XSL\"
    Friend Const ArcSpedizione As String = "\Archivio_Invio\"
    Friend Const ArcRicezione As String = "\Archivio_Ricezione\"
    Friend Const ArcFileInviati As String = "\Archivio_FileInviati\"

#Region "Icone personalizzate"

    '--- dichiarazione API & Costanti ---
    Private _Ptr As IntPtr
    ''' <summary>
    ''' Overlay picture box and caption label of SfondoBloccato; they are created when the form has
    ''' no control named "PB" and are disposed and set to Nothing when the block is lifted.
    ''' </summary>
    Private _PB As PictureBox
    Private _LB As gLabel.gLabel

#End Region

    ''' <summary>
    ''' Darkened screen capture of the blocked form; Nothing means no block is active, and a second
    ''' blocking call redraws this bitmap instead of capturing the screen again, which would capture
    ''' the overlay itself.
    ''' </summary>
    Private BmpSfondo As Bitmap

    ''' <summary>
    ''' Password for the key derivation in EncryptPassword and DecryptPassword; both must derive
    ''' from the same value, otherwise every stored password decrypts to "-".
    ''' </summary>
    Friend Const EncryptionKey As String = "fatel_encryptionkey"
    Friend Const PreambleStringKey As String = "!oli!oli!" 'string che compare nella decriptazione per identificare che la password è già cifrata ed evitare 2 o più cifrature consecutive
    Friend Const MessaggiPOP3Letti As String = "POP3_UIDs"

    ''' <summary>
    ''' Scratch reference shared by SetControl and RemoveControl; every call overwrites it,
    ''' including the re-entrant call made through Invoke.
    ''' </summary>
    Friend ControlTmp As Control
    ''' <summary>
    ''' Matches the signature of SetControl so that the call can be marshalled to the thread that
    ''' owns the control.
    ''' </summary>
    Private Delegate Function SetControlCallback(ByRef Control As Control, ByVal Value As Object) As Object

#End Region

#Region "Dichiarazioni API"
    ''' <summary>
    ''' Builds an icon or cursor handle from an ICONINFO block passed as a pointer to unmanaged
    ''' memory; CreateCursor allocates and frees that memory around the call.
    ''' </summary>
    Friend Declare Function CreateIconIndirect Lib "user32.dll" (ByVal iconInfo As IntPtr) As IntPtr
    '---- icone personalizzate ---
    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Friend Function DestroyIcon(handle As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Frees the GDI bitmaps that CreateCursor obtains with GetHbitmap once the cursor handle
    ''' exists.
    ''' </summary>
    <DllImport("gdi32.dll")> _
    Friend Function DeleteObject(hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Layout of the Win32 ICONINFO structure; fIcon False makes the handle a cursor whose hotspot
    ''' is xHotspot, yHotspot, and a fresh instance leaves both at zero, the top-left pixel.
    ''' </summary>
    Friend Structure IconInfo
        Public fIcon As Boolean
        Public xHotspot As Integer
        Public yHotspot As Integer
        Public hbmMask As IntPtr
        Public hbmColor As IntPtr
    End Structure

#End Region

    'Dichiara un tipo ClasseInvioEventHandler che può richiamare un metodo che prevede un argomento booleano
    Friend Delegate Sub ClasseInvioEventHandler(ByVal Esito As Boolean)

#Region "Eventi"

    'Dichiara un evento che può sostituirsi al metodo per richiamare le classi di invio
    Friend Event ClasseInvio As ClasseInvioEventHandler

#End Region

    ''' <summary>
    ''' STAThread is needed by the Windows Forms message loop; the corrupted-state attribute lets
    ''' the catch below also receive exceptions the runtime would otherwise let end the process, so
    ''' they reach the log. Any argument count other than two or three, including one or four, opens
    ''' the main form and only logs the ignored arguments.
    ''' </summary>
    <STAThread>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions>
    Friend Sub Main(ByVal args As String())
        Try
            'Instanzia le classi necessarie
            Debug = New Classe_LOG
            ConnDB = New Classe_SQL
            ConnWindistri = New Classe_SQL
            IniFile = New Classe_INI

            'Verifica se tutte le cartelle sono presenti, altrimenti le ricrea
            'Cartella Archivio_Invio
            If Not Directory.Exists(Application.StartupPath & ArcSpedizione) Then
                'NON esiste la cartella
                Directory.CreateDirectory(Application.StartupPath & ArcSpedizione)
            End If
            'Cartella Archivio_Ricezione
            If Not Directory.Exists(Application.StartupPath & ArcRicezione) Then
                'NON esiste la cartella
                Directory.CreateDirectory(Application.StartupPath & ArcRicezione)
            End If
            'Cartella Archivio_FileInviati
            If Not Directory.Exists(Application.StartupPath & ArcFileInviati) Then
                'NON esiste la cartella
                Directory.CreateDirectory(Application.StartupPath & ArcFileInviati)
            End If
            'Cartella Archivio_XSL
            If Not Directory.Exists(Application.StartupPath & ArcXSL) Then
                'NON esiste la cartella
                Directory.CreateDirectory(Application.StartupPath & ArcXSL)
            End If

            If args.Length < 2 Or args.Length > 3 Then
                Debug.LOG("Il programma viene eseguito in modalità standard" & IIf(args.Length = 0, " senza argomenti", "; sono però presenti gli argomenti " & Join(args, " ") & " che non vengono presi in considerazione perché non corrispondono agli argomenti necessari (minimo 2, massimo 3)"))
                'Toglie il "supporto visivo" obsoleto e carica quello esistente (anche nel manifest)
                Application.EnableVisualStyles()
                Application.Run(New Frm_Principale)
            Else
                Debug.LOG("Esecuzione di FatEl da riga di comando")
                ' The worker is given the same single-threaded apartment as Main;
                ' TrySetApartmentState can only succeed before Start, hence the check first. A new
                ' Thread is a foreground thread, so the process stays alive after Main returns
                ' until ExecThread ends.
                Dim Thread As New Threading.Thread(New Threading.ParameterizedThreadStart(AddressOf ExecThread))
                If Thread.TrySetApartmentState(Threading.ApartmentState.STA) Then
                    Thread.Start(args)
                Else
                    Throw New InvalidOperationException("Ci sono problemi per il caricamento del thread; chiudere i programmi aperti ed eseguire nuovamente il programma")
                End If
            End If
        Catch ex As Exception
            ' Failures in setup, folder creation or the form loop are only written to the log;
            ' Main then returns.
            Debug.LOG("ERRORE Main -" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Arguments are upper-cased first, so verbs and the AZI, DOC and ALL markers match whatever
    ''' case the caller used. Two arguments allow only the e-mail forwarding verbs, three only
    ''' GENERA, INVIA and VISUALIZZA. Each rejected combination throws, and the catch turns that
    ''' into a log line, so ClasseInvio is not raised for those inputs.
    ''' </summary>
    Public Sub ExecThread(ByVal args() As String)
        Try
            Dim Esito As Boolean = False
            'Rende maiuscoli tutti gli argomenti
            For i = 0 To args.Length - 1
                args(i) = args(i).ToUpperInvariant()
            Next

            'Controllo del numero totale degli argomenti necessari
            Select Case args.Length
                Case 2
                    '/C:"_INOLTRA_EMAIL_PROGRAMMA tutti_i_filename"
                    '/C:"_INOLTRA_EMAIL_FATEL tutti_i_id_di_fatel"
                    Debug.LOG("Il programma viene eseguito con questi argomenti: " & args(0) & ", " & args(1))
                    If args(0) = "INOLTRA_EMAIL_PROGRAMMA" Or args(0) = "INOLTRA_EMAIL_FATEL" Then
                        'ArgoPrincipale: una tra => INOLTRA_EMAIL_PROGRAMMA || INOLTRA_EMAIL_FATEL
                        'ArgoSecondario: (variabile a seconda dell'argomento principale => id oppure filename)

                        Dim TipoInoltro As InoltroEmail = IIf(args(0) = "INOLTRA_EMAIL_PROGRAMMA", InoltroEmail.AltroProgramma, InoltroEmail.FatEl)
                        ' The second argument is a pipe-separated list: "A.XML|B.XML" gives two
                        ' entries, read as filenames or ids depending on TipoInoltro.
                        Dim Inoltro As New Classe_Inoltro(TipoInoltro, args(1).Split("|"))

                        ' Esito stays False when the connection cannot be opened, and that False
                        ' is still reported through ClasseInvio.
                        If Inoltro.Connessione Then
                            Esito = Inoltro.InvioMail()
                        End If

                        Inoltro = Nothing

                        'Forza chiusura programma
                        RaiseEvent ClasseInvio(Esito)

                        Exit Select
                    ElseIf args(0) = "GENERA" Then
                        Throw New Exception("ERRORE ExecThread - GENERA non valido con due argomenti")
                    ElseIf args(0) = "INVIA" Then
                        Throw New Exception("ERRORE ExecThread - INVIA non valido con due argomenti")
                    ElseIf args(0) = "VISUALIZZA" Then
                        Throw New Exception("ERRORE ExecThread - VISUALIZZA non valido con due argomenti")
                    Else
                        Throw New Exception("ERRORE ExecThread - Argomenti non riconosciuti")
                    End If
                Case 3
                    '/C:"GENERA %id_azienda%  DOC_%id_documento%
                    '/C:"INVIA %id_azienda%  DOC_%id_documento%
                    '/C:"VISUALIZZA AZI_%id_aziende% DOC_%id_documento

                    '/C:"GENERA %id_azienda%  DOC_%id_documento%,%id_documento%,%id_documento%[...]
                    '/C:"INVIA %id_azienda%  DOC_%id_documento%,%id_documento%,%id_documento%[...]
                    '/C:"VISUALIZZA AZI_%id_aziende% DOC_%id_documento,%id_documento%,%id_documento%[...]

                    'A è obbligatorio
                    'B solo inteso come un "punto unico di ingresso", di inizio lavoro
                    'C obbligatorio (con una sola eccezzione con argomento come primo elemento "VISUALIZZA", che permette la selezione di + documenti da visualizzare)

                    '/C:"_INOLTRA_EMAIL_PROGRAMMA tutti_i_filename filename_aggiuntivo"
                    '/C:"_INOLTRA_EMAIL_FATEL tutti_i_id_di_fatel id_di_fatel_aggiuntivo"
                    Debug.LOG("Il programma viene eseguito con questi argomenti: " & args(0) & ", " & args(1) & ", " & args(2))
                    ' The markers are only looked for somewhere in their arguments, but the
                    ' parsing below always drops the first three characters and then leading
                    ' underscores, so they are expected at the start. Example: GENERA AZI_5
                    ' DOC_12,15 gives company Val("5") = 5 and ids {"12","15"}; ALL becomes an
                    ' empty string after Substring(3) and splits to {""}.
                    If (args(0) = "GENERA" Or args(0) = "INVIA" Or args(0) = "VISUALIZZA") And args(1).IndexOf("AZI") >= 0 And (args(2).IndexOf("DOC") >= 0 Or args(2).IndexOf("ALL") >= 0) Then

                        ' VISUALIZZA continues only with a single id; with a comma-separated list
                        ' this branch is skipped and nothing further happens, not even the
                        ' ClasseInvio event.
                        If args(0) <> "VISUALIZZA" Or (args(0) = "VISUALIZZA" AndAlso Split(args(2), ",").Length = 1) Then
                            ' IIf evaluates both of its branches before choosing; here every
                            ' branch is a plain enum value, so that costs nothing.
                            Dim TipoAutomatismo As Classe_Automatismi.Automatismi = IIf(args(0) = "GENERA", Classe_Automatismi.Automatismi.Genera, IIf(args(0) = "INVIA", Classe_Automatismi.Automatismi.Invia, Classe_Automatismi.Automatismi.Visualizza))

                            'ArgoSecondario: una tra => GENERA || INVIA || VISUALIZZA
                            'ArgoTerziario: (variabile a seconda della scelta precedente)
                            Dim Automatismi As New Classe_Automatismi(TipoAutomatismo, Val(args(1).Substring(3).TrimStart("_"c)), Split(args(2).Substring(3).TrimStart("_"c), ","))

                            ' Esito stays False when the automation cannot connect, and that value
                            ' is what ClasseInvio reports.
                            If Automatismi.Connessione Then
                                Esito = Automatismi.Automatismo
                            End If

                            Automatismi = Nothing

                            'Forza chiusura programma
                            RaiseEvent ClasseInvio(Esito)
                        End If
                    ElseIf args(0) = "INOLTRA_EMAIL_PROGRAMMA" Then
                        Throw New Exception("ERRORE ExecThread - INOLTRA_EMAIL_PROGRAMMA non valido con tre argomenti")
                    ElseIf args(0) = "INOLTRA_EMAIL_FATEL" Then
                        Throw New Exception("ERRORE ExecThread - INOLTRA_EMAIL_FATEL non valido con tre argomenti")
                    Else
                        Throw New Exception("ERRORE ExecThread - Argomenti non riconosciuti")
                    End If
                Case Else
                    ' Main sends only two- or three-argument arrays here, so this branch is
                    ' reached only by a direct call with another count.
                    Throw New Exception("ERRORE ExecThread - Argomenti non riconosciuti")
            End Select
        Catch ex As Exception
            Debug.LOG("ERRORE ExecThread -" & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses which archive folder SetPercorso falls back to.
    ''' </summary>
    Friend Enum Cartella
        Spedizione = 1
        Ricezione = 2
    End Enum

    'Imposta il percorso da utilizzare nel programma
    Friend Function SetPercorso(ByVal Percorso As String, ByVal TipoPercorso As Cartella) As String
        ' A blank or whitespace-only Percorso falls back to the archive folder under the startup
        ' path; otherwise the trimmed path gets a trailing backslash when it lacks one, so
        ' "D:\Out" becomes "D:\Out\" and "D:\Out\" stays as it is.
        Dim Path As String = Application.StartupPath & IIf(TipoPercorso = Cartella.Spedizione, ArcSpedizione, ArcRicezione)
        Return IIf(Percorso.Trim() = "", Path, Percorso.Trim() & IIf(Right(Percorso, 1) = "\", "", "\"))
    End Function

    ''' <summary>
    ''' Whether the name of File holds the document id followed by " -", not right after another
    ''' digit: for id 12, "12 - Fattura.pdf" matches and "112 - Fattura.pdf" does not.
    ''' </summary>
    Friend Function FileDelDocumento(ByVal File As String, ByVal Id As Object) As Boolean
        ' The id is escaped so characters such as "." match literally, and the match may sit
        ' anywhere in the name: for id 12, "Doc 12 - x.xml" also matches because the space before
        ' 12 is a non-digit.
        Return System.Text.RegularExpressions.Regex.IsMatch(Path.GetFileName(File), "(^|\D)" & System.Text.RegularExpressions.Regex.Escape(CStr(Id)) & " -")
    End Function

#Region "Controllo dei programmi"

    'Ricerca Windistri / Oligest per definirne il percorso iniziale e per avere la connectString necessaria alla connessione sql
    Friend Function RicercaConfigurazione() As NomeProgramma
        ' The marker files are checked in a fixed order, so a folder holding several is treated as
        ' the first found: Start.exe wins over Conf.ini, which wins over Oliged.xml. With none of
        ' them the function returns 0, which matches no NomeProgramma member.
        Dim di As New IO.DirectoryInfo(Application.StartupPath)
        If di.GetFiles("Start.exe", SearchOption.TopDirectoryOnly).GetLength(0) > 0 Then
            Debug.LOG("Programma di riferimento Windistri")
            Return NomeProgramma.Windistri
        ElseIf di.GetFiles("Conf.ini", SearchOption.TopDirectoryOnly).GetLength(0) > 0 Then
            Debug.LOG("Programma di riferimento Oligest")
            Return NomeProgramma.Oligest
        ElseIf di.GetFiles("Oliged.xml", SearchOption.TopDirectoryOnly).GetLength(0) > 0 Then
            Debug.LOG("Programma di riferimento Oliged")
            Return NomeProgramma.Oliged
        End If
        Return 0
    End Function

    'Carica le variabili della connessione al Database
    Friend Function LeggiSQLConnString_Windistri() As Boolean
        ' Reads the terminal file as a run of 140-character records and takes server, database,
        ' user and password from the connection string stored across three of them. It only fills
        ' ConnDB's fields; unlike LeggiSQLConnString_Oligest it does not try to open a connection.
        Dim connessione As String
        ' rec has 101 slots (0 to RecordIniziali), so a terminal file with more than 101 records
        ' throws inside the loop and the function returns False.
        Dim comando(1000) As String, coma(140) As Char, rec() As Recordoliclient = New Recordoliclient(RecordIniziali) {}
        Try
            Using leggi As New System.IO.StreamReader("C:\Oliclient\Term.ini")
                Dim contaterm As Integer = 0, indice As Integer = 0, appogio As String
                appogio = leggi.ReadToEnd()
                ' Each pass consumes one 140-character block; a final block shorter than 140
                ' characters makes Substring throw, which also ends in the catch and False.
                While indice <= appogio.Length - 1
                    appogio.Substring(indice, 140)
                    rec(contaterm).clientdes = New String(CType(appogio, Char())).Substring(indice, 60)
                    rec(contaterm).clientinfo = New String(CType(appogio, Char())).Substring(indice + 60, 80)
                    indice += 140
                    contaterm += 1
                End While
            End Using
            ' The string spans the clientinfo parts of records 24 to 26 (240 characters) and is
            ' read by position as semicolon-separated key=value fields: field 1 is the server, 2
            ' the user, 3 the password and 4 the database. From each field only the text between
            ' its first and second "=" is kept.
            connessione = rec(24).clientinfo & rec(25).clientinfo & rec(26).clientinfo
            ConnDB.DominioServer = connessione.Trim.Split(";")(1).Split("=")(1)
            Debug.LOG("SQL = " & ConnDB.SQLConnect)
            ConnDB.Database = connessione.Trim.Split(";")(4).Split("=")(1)
            Debug.LOG("Istanza = " & ConnDB.DominioServer)
            ConnDB.UtenteServer = connessione.Trim.Split(";")(2).Split("=")(1)
            ConnDB.PasswordServer = connessione.Trim.Split(";")(3).Split("=")(1)
            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE LeggiSQLConnString_Windistri -" & ex.Message)
            Return False
        End Try
    End Function

    Friend Function LeggiSQLConnString_Oligest() As Boolean
        Try
            ' Conf.Ini is positional: the first line is either a bare server name or a full
            ' connection string containing "Provider". With a bare name, the second, third and
            ' fifth lines give user, password and database, and the fourth is skipped. contalin is
            ' a Byte, so a file with more than 255 lines overflows it and ends in the catch.
            Using leggi As New StreamReader(Application.StartupPath & "\Conf.Ini")
                Dim linea As String = "", contalin As Byte = 1
                While Not leggi.EndOfStream
                    linea = leggi.ReadLine()
                    Select Case contalin
                        Case 1
                            If linea.Trim.IndexOf("Provider") < 0 Then
                                ' The {0}, {1} and {2} placeholders are later replaced by plain
                                ' text substitution, not String.Format, as the matching lines
                                ' arrive; if the file ends earlier the remaining placeholders stay
                                ' in the string.
                                ConnDB.SQLConnect = "Data Source=" & linea.Trim & ";UID={0};PWD={1};DATABASE={2}" : ConnDB.DominioServer = linea.Trim : Debug.LOG("Istanza = " & ConnDB.DominioServer)
                            Else
                                'Le voci User e Password vengono usate solo se non è presente "Trusted_Connection=yes"
                                Dim appoggio() As String = linea.Trim.Split(";"), i As Integer = 0, appoggio1(appoggio.GetLength(0) - 1) As String, sicura As Boolean = CBool(IIf(linea.Trim.Contains("Trusted_Connection=yes"), False, True))
                                For z = 0 To appoggio.Length - 1
                                    ' Select Case True runs the first case whose test is True, so
                                    ' Provider entries and empty entries fall into empty cases and
                                    ' are dropped. Example: "Provider=P;Data Source=S;User
                                    ' ID=u;Password=p;" keeps "Data Source=S;User
                                    ' ID=u;Password=p", while "Provider=P;Data
                                    ' Source=S;Trusted_Connection=yes;User ID=u" keeps "Data
                                    ' Source=S;Trusted_Connection=yes".
                                    Select Case True
                                        Case appoggio(z).Contains("Provider")
                                        Case appoggio(z).Trim = ""
                                        Case appoggio(z).Contains("User")
                                            If sicura Then
                                                appoggio1(i) = appoggio(z)
                                                i += 1
                                            End If
                                        Case appoggio(z).Contains("Password")
                                            If sicura Then
                                                appoggio1(i) = appoggio(z)
                                                i += 1
                                            End If
                                        Case Else
                                            appoggio1(i) = appoggio(z)
                                            i += 1
                                    End Select
                                Next
                                ' appoggio1 was sized for every entry; this trims it to the i
                                ' entries actually kept, so Join adds no trailing separators.
                                ReDim Preserve appoggio1(i - 1)
                                ' The logged copy leaves out any entry containing "Password" in
                                ' any casing, so the password does not reach the log; Exit While
                                ' stops reading because a full connection string needs none of the
                                ' following lines.
                                ConnDB.SQLConnect = Join(appoggio1, ";") : Debug.LOG("Connessione = " & Join(Array.FindAll(appoggio1, Function(voce) voce.IndexOf("Password", StringComparison.OrdinalIgnoreCase) < 0), ";")) : Exit While
                            End If
                        Case 2 : ConnDB.SQLConnect = ConnDB.SQLConnect.Replace("{0}", linea.Trim) : ConnDB.UtenteServer = linea.Trim
                        Case 3 : ConnDB.SQLConnect = ConnDB.SQLConnect.Replace("{1}", linea.Trim) : ConnDB.PasswordServer = linea.Trim
                        Case 4
                        Case 5 : ConnDB.SQLConnect = ConnDB.SQLConnect.Replace("{2}", linea.Trim) : ConnDB.Database = linea.Trim : Debug.LOG("Database = " & ConnDB.Database)
                        Case Else
                    End Select
                    contalin += 1
                End While
            End Using
            ' Success means CreaConnessioneDB returned a connection; otherwise its ERRORE text is
            ' thrown so it lands in the same log line as read failures.
            If Not ConnDB.CreaConnessioneDB() Is Nothing Then Return True
            Throw New Exception(ConnDB.ERRORE)
        Catch ex As Exception
            Debug.LOG("ERRORE LeggiSQLConnString_Oligest -" & ex.Message) : Return False
        End Try
    End Function

    Friend Function LeggiSQLConnString_Oliged() As Boolean
        'Legge i parametri di connessione da Oliged.xml
        Try
            ' With XmlResolver set to Nothing the reader fetches no external DTDs or entities;
            ' WhitespaceHandling.None makes Read skip whitespace nodes, so the Read calls below
            ' land on elements.
            Using textreader As New XmlTextReader(Application.StartupPath & "\Oliged.xml") With {.WhitespaceHandling = WhitespaceHandling.None, .XmlResolver = Nothing}
                textreader.Read()

                ' IsStartElement first moves past any declaration or comments to the first
                ' element, which must carry the dataBaseName attribute.
                If textreader.IsStartElement Then
                    ConnDB.Database = textreader.GetAttribute("dataBaseName") : Debug.LOG("Database = " & ConnDB.Database)
                End If

                ' The next Read moves into the root's first child; the three ReadElementString
                ' calls then need DBServerName, DBUsername and DBPassword as consecutive elements
                ' in that order, and any other layout throws and returns False.
                textreader.Read()
                ConnDB.DominioServer = textreader.ReadElementString("DBServerName") : Debug.LOG("Istanza = " & ConnDB.DominioServer)
                ConnDB.UtenteServer = textreader.ReadElementString("DBUsername")
                ConnDB.PasswordServer = textreader.ReadElementString("DBPassword")

                textreader.Close()
            End Using
            Return True
        Catch ex As Exception
            Debug.LOG("ERROR LeggiSQLConnString_Oliged -" & ex.Message) : Return False
        End Try
    End Function

#End Region

#Region "Caricamento informazioni nelle varie variabili"

    Friend Function CaricaParametri() As Hashtable
        ' Column 0 of each row is left out of the inner table because the loop starts at 1, while
        ' the outer key comes from the id column read by name. A duplicate id makes Hashtable.Add
        ' throw, and the whole function then returns Nothing.
        Dim res As New Classe_DataReader, h As New Hashtable, sql As String = "SELECT * FROM FAT_ELPARAP ORDER BY id"
        Try
            res.Esegui(sql, ConnDB.CreaConnessioneDB)
            While res.Read
                Dim d As New Hashtable
                For j As Integer = 1 To res.CountColonne - 1
                    d.Add(res.NameColonne(j), res(j))
                Next
                h.Add("ID" & res("id").ToString, d)
            End While
            res.Close()
            Return h
        Catch ex As Exception
            Debug.LOG("ERROR CaricaParametri -" & ex.Message & " (" & ConnDB.ERRORE & ")") : Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The cached value in Parametri is the default answer; with CheckDB the table is read again
    ''' and its value wins when it differs, though the cache is not updated. A missing parameter or
    ''' any other error is logged and returns the Boolean False rather than a string, so callers
    ''' receive an Object of either type.
    ''' </summary>
    Friend Function LeggiParametro(ByVal Parametro As Integer, Optional ByVal CheckDB As Boolean = False) As Object
        Try
            Dim Risultato As String = Parametri("ID" & Parametro.ToString())("valore"), sql As String
            If CheckDB Then
                sql = "SELECT valore FROM FAT_ELPARAP WHERE id = " & Parametro
                Dim Valore As String = ConnDB.EseguiQuerySingoloRisultato(sql)
                If Valore <> Risultato Then Return Valore
            End If
            Return Risultato
        Catch ex As Exception
            Debug.LOG("ERROR LeggiParametro (Parametro " & Parametro.ToString() & ") -" & ex.Message & " (" & ConnDB.ERRORE & ")") : Return False
        End Try
    End Function

    Friend Function SalvaParametro(ByVal Parametro As Integer, ByVal Valore As String) As Boolean
        ' Single quotes in Valore are doubled so the value stays inside the SQL string literal:
        ' O'Neil is written as 'O''Neil'.
        Dim sql As String = "UPDATE FAT_ELPARAP SET valore = '" & Replace(Valore, "'", "''") & "' WHERE id = " & Parametro
        Try
            ' The cache is written before the database: a missing key stops both, but a failed
            ' UPDATE leaves the new value in Parametri while the function returns False.
            Parametri("ID" & Parametro.ToString())("valore") = Valore
            ConnDB.EseguiQuerySenzaRisultato(sql)
            Return True
        Catch ex As Exception
            Debug.LOG("ERROR SalvaParametro (Parametro " & Parametro.ToString() & ", Valore """ & Valore & """) -" & ex.Message & " (" & ConnDB.ERRORE & ")") : Return False
        End Try
    End Function

    Friend Function LeggiPercorsoXMLOligest() As String
        ' Returns the Parametro text of the row with ID 7 for that form name, or "" after an
        ' error.
        Dim sql As String = "SELECT Parametro FROM Parametri_Veloci WHERE NomeForm = 'Frm_ConfiguraFAEL' AND ID = 7"
        Try
            Return ConnDB.EseguiQuerySingoloRisultato(sql)
        Catch ex As Exception
            Debug.LOG("ERRORE LeggiPercorsoXMLOligest -" & ex.Message & " (" & ConnDB.ERRORE & ")") : Return ""
        End Try
    End Function

#Region "Windistri - Ottenimento e selezione del progressivo da utilizzare"

    ''' <summary>
    ''' ProgressivoInterno True keeps the caller's number; otherwise the result is one past the
    ''' counter stored in parap, so a stored 41 gives 42. A failed read yields 0 and therefore 1.
    ''' </summary>
    Friend Function CaricaProgressivo(ByVal ProgressivoInterno As Boolean, ByVal Progressivo As Long, ByVal ConnessioneEsterna As String) As Long
        If ProgressivoInterno Then
            Return Progressivo
        Else
            Return CaricaProgressivoWindistri(ConnessioneEsterna) + 1
        End If
    End Function

    Friend Function CaricaProgressivoWindistri(ByVal ConnectionString As String) As Long
        Dim sql As String = "SELECT parap_parametro FROM parap WHERE parap_nomeprogramma = 'Prog_fael1'"
        Try
            ' The connection string is set only once, from the text after its first semicolon:
            ' "Provider=P;Data Source=S;..." becomes "Data Source=S;...". Later calls reuse it
            ' even when a different ConnectionString is passed.
            If ConnWindistri.SQLConnect Is Nothing Then ConnWindistri.SQLConnect = ConnectionString.Substring(ConnectionString.IndexOf(";") + 1)
            ' Val reads the stored text as a number, taking its leading digits and giving 0 for
            ' text that does not start with a number.
            Return Val(ConnWindistri.EseguiQuerySingoloRisultato(sql))
        Catch ex As Exception
            Debug.LOG("ERRORE CaricaProgressivoWindistri -" & ex.Message & " (" & ConnWindistri.ERRORE & ")")
            ' Nothing converts to 0 for a Long return value.
            Return Nothing
        End Try
    End Function

    Friend Function SalvaProgressivoWindistri(ByVal NuovoProgressivo As Long) As Boolean
        ' Returns False at once when ConnWindistri has not been created, which is the case before
        ' Main has run.
        If ConnWindistri Is Nothing Then Return False
        ' The counter is stored as text in parap_parametro; a Long's string form contains no
        ' quotes, so it needs no escaping.
        Dim sql As String = "UPDATE parap SET parap_parametro = '" & NuovoProgressivo.ToString() & "' WHERE parap_nomeprogramma = 'Prog_fael1'"
        Try
            Val(ConnWindistri.EseguiQuerySenzaRisultato(sql))
            Return True
        Catch ex As Exception
            Debug.LOG("ERRORE SalvaProgressivoWindistri -" & ex.Message & " (" & ConnWindistri.ERRORE & ")") : Return False
        End Try
    End Function

#End Region

    'Esegue un controllo degli errori intrinseci in varie tabelle
    Friend Function CheckTabella(ByVal PathFile As String, ByVal Tabella As DataView, ByVal DatiTabella As TabelleFE) As Boolean
        ' Assigns a company to rows whose ditta is 0; returns True when Tabella is Nothing, has no
        ' such rows or every row was processed, and False after any error. The RowFilter set here
        ' stays on the DataView the caller passed in. PathFile must end with a separator, since
        ' the year folder is appended straight to it.
        Try
            If Tabella Is Nothing Then Return True
            Tabella.RowFilter = "ditta = 0"
            CheckTabella = False
            For i = 0 To Tabella.Count - 1
                ' Received documents are matched through their XML file under PathFile, year,
                ' nomefilexlm; every other table is matched through the transmitter code stored on
                ' the row itself.
                If DatiTabella = TabelleFE.FAT_ARCARR Then
                    Dim xml As New XmlDocument, SqlQuery As String, CodiceFiscale As String = "", Ditta As Integer = 0, Anno As String = Convert.ToDateTime(Tabella(i)("data")).Year.ToString()
                    Debug.LOG("Aggiornamento di alcuni documenti ricevuti con ditta = 0")
                    ' A missing file leaves the row at ditta 0 without raising an error.
                    If File.Exists(PathFile & Anno & "\" & Tabella(i)("nomefilexlm")) Then
                        'carica il nuovo file e se il nome di uno dei codici per confrontarli è identico allora si procede ad injectare la ditta
                        xml.Load(PathFile & Anno & "\" & Tabella(i)("nomefilexlm"))
                        For Each elem As String In DatiAziende.Keys
                            Ditta = Val(DatiAziende(elem)("id_ditta"))
                            ' CodiceFiscale is read after IdCodice, so when the recipient has
                            ' both, the tax code is the value compared.
                            If Not xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/IdFiscaleIVA/IdCodice") Is Nothing Then CodiceFiscale = xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/IdFiscaleIVA/IdCodice").InnerText.Trim()
                            If Not xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/CodiceFiscale") Is Nothing Then CodiceFiscale = xml.SelectSingleNode("//FatturaElettronicaHeader/CessionarioCommittente/DatiAnagrafici/CodiceFiscale").InnerText.Trim()
                            ' There is no Exit For here, so each company whose transmitter code or
                            ' tax code matches updates the row in turn, and the last match in
                            ' Hashtable key order is what stays.
                            If CodiceFiscale <> "" AndAlso (DatiAziende(elem)("IdCodicetrasmittente").Trim() = CodiceFiscale Or DatiAziende(elem)("idcodfisc_tras").Trim() = CodiceFiscale) Then
                                SqlQuery = "UPDATE " & DatiTabella.ToString() & " SET ditta = " & Ditta.ToString() & " WHERE id = " & Tabella(i)("id")
                                ConnDB.EseguiQuerySingoloRisultato(SqlQuery)
                                Debug.LOG("Il documento con id = " & Tabella(i)("id") & " è stato corretto con il codice ditta = " & Ditta.ToString())
                            End If
                        Next
                    End If
                    xml = Nothing
                Else
                    Dim Ditta As Integer = 0, SqlQuery As String = "", Anno As String = Tabella(i)("annoriferimento")
                    Debug.LOG("Aggiornamento di alcuni documenti spediti con ditta = 0")
                    For Each elem As String In DatiAziende.Keys
                        ' For sent documents the first company whose IdCodice_tras equals the
                        ' row's IdCodicetrasmittente, both trimmed, is taken, and Exit For ends
                        ' the search.
                        If Tabella(i)("IdCodicetrasmittente").Trim() = DatiAziende(elem)("IdCodice_tras").Trim() Then
                            Ditta = DatiAziende(elem)("id_ditta")
                            ' The seven statements write the same ditta to FAT_EL and six related
                            ' tables for the same id, so all of them end up with one company.
                            For k = 1 To 7
                                If k = 1 Then SqlQuery = "UPDATE FAT_EL SET ditta = " & Ditta.ToString() & " WHERE id = " & Tabella(i)("id").ToString()
                                If k = 2 Then SqlQuery = "UPDATE FAT_ELDET SET ditta = " & Ditta.ToString() & " WHERE id = " & Tabella(i)("id").ToString()
                                If k = 3 Then SqlQuery = "UPDATE FAT_ELIVA SET ditta = " & Ditta.ToString() & " WHERE id = " & Tabella(i)("id").ToString()
                                If k = 4 Then SqlQuery = "UPDATE FAT_ELDDT SET ditta = " & Ditta.ToString() & " WHERE id = " & Tabella(i)("id").ToString()
                                If k = 5 Then SqlQuery = "UPDATE FAT_ELPAG SET ditta = " & Ditta.ToString() & " WHERE id = " & Tabella(i)("id").ToString()
                                If k = 6 Then SqlQuery = "UPDATE FAT_ELTRA SET ditta = " & Ditta.ToString() & " WHERE id = " & Tabella(i)("id").ToString()
                                If k = 7 Then SqlQuery = "UPDATE FAT_ELLOG SET ditta = " & Ditta.ToString() & " WHERE id = " & Tabella(i)("id").ToString()
                                ConnDB.EseguiQuerySingoloRisultato(SqlQuery)
                            Next
                            Exit For
                        End If
                    Next
                End If
            Next
            CheckTabella = True
        Catch ex As Exception
            Debug.LOG("ERRORE CheckTabella -" & ex.Message & " (" & ConnDB.ERRORE & ")")
            Return False
        End Try
    End Function

#Region "Lettura delle varie tabelle"

#Region "Anagrafiche"

    ''' <summary>
    ''' Unlike CaricaParametri, every column including index 0 goes into the inner table; rows are
    ''' keyed "ID" plus id_ditta, so two rows with the same id_ditta make Add throw and the function
    ''' return Nothing.
    ''' </summary>
    Friend Function CaricaAziende() As Hashtable
        Dim res As New Classe_DataReader, h As New Hashtable, sql As String = "SELECT * FROM FAT_ELPARAM ORDER BY id_ditta"
        Try
            res.Esegui(sql, ConnDB.CreaConnessioneDB)
            While res.Read
                Dim d As New Hashtable
                For j As Integer = 0 To res.CountColonne - 1
                    d.Add(res.NameColonne(j), res(j))
                Next
                h.Add("ID" & res("id_ditta").ToString, d)
            End While
            res.Close()
            Return h
        Catch ex As Exception
            Debug.LOG("ERRORE CaricaAziende -" & ex.Message & " (" & ConnDB.ERRORE & ")") : Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the distinct combinations of company and counterparty fields: recipients from FAT_EL
    ''' when DatiTabella is FAT_EL, senders from FAT_ARCARR for any other value.
    ''' </summary>
    Friend Function CaricaAnagrafiche(ByVal DatiTabella As TabelleFE, Optional ByVal IDAzienda As Integer = 0) As DataView
        Dim sql As String, DT As New DataTable
        If DatiTabella = TabelleFE.FAT_EL Then
            sql = "SELECT ditta, pivadestinatario, cfisdestinatario, Denominazione_dest, titolo_dest, cognome_dest, nome_dest FROM FAT_EL GROUP BY ditta, pivadestinatario, cfisdestinatario, Denominazione_dest, titolo_dest, cognome_dest, nome_dest"
        Else
            sql = "SELECT ditta, mittente, partitaiva, codicefiscale FROM FAT_ARCARR GROUP BY ditta, mittente, partitaiva, codicefiscale"
        End If
        Try
            ' Fill opens a closed connection and closes it again itself, but leaves an already
            ' open one open; the explicit Close covers a connection CreaConnessioneDB hands back
            ' open.
            Using DA As New SqlDataAdapter(sql, ConnDB.CreaConnessioneDB)
                DA.Fill(DT)
                DA.SelectCommand.Connection.Close()
            End Using
            Return New DataView(DT)
        Catch ex As Exception
            Debug.LOG("ERRORE CaricaAnagrafiche -" & ex.Message & " (" & ConnDB.ERRORE & ")") : Return Nothing
        End Try
    End Function

#End Region

#Region "Funzioni di Visualizzazione"

    ''' <summary>
    ''' With ID 0 the query adds computed columns and an order, and is either a full or TOP-limited
    ''' load or, when Table already holds rows, the next page appended to them; with an ID it is a
    ''' plain filtered SELECT *. Each new view is sorted in memory by ditta and id descending, with
    ''' tipo_file between them for FAT_ELLOG.
    ''' </summary>
    Friend Function CaricaDataView(ByVal DatiTabella As TabelleFE, Optional ByVal IDAzienda As Integer = 0, Optional ByVal ID As Integer = 0, Optional ByVal AltraCondizione As Integer = -1, Optional ByVal Table As DataView = Nothing, Optional ByVal AttivaLimite As Boolean = False) As DataView
        'Carica i record della tabella inserita (DatiTabella) con la condizione della ditta (IDAzienda). Utile in tutte le funzioni. I parametri ID e AltraCondizione sono opzionali.
        Dim sql As String = "SELECT * FROM " & DatiTabella.ToString()
        Dim sqltmp As String = ""
        Dim DT As New DataTable, Ditta As String = IIf(IDAzienda = 0, "", "ditta = " & IDAzienda.ToString())
        Dim Identificativo As String = IIf(ID = 0, "", "id = " & ID.ToString())
        ' AC only applies to FAT_ELLOG and is only added when a company or id filter is present,
        ' since it sits inside the If below.
        Dim AC As String = IIf(DatiTabella = TabelleFE.FAT_ELLOG, "tipofile = " & AltraCondizione, "")

        'L'opzione AltraCondizione serve esclusivamente ad aggiungere una condizione (variabile AC) sulla tipologia di FAT_ELLOG; per le altre tabelle non viene utilizzata, per cui è un parametro opzionale
        If Ditta & Identificativo <> "" Then
            ' sql never holds WHERE at this point, so the first condition always opens with "
            ' WHERE "; AC then finds "WHERE" in sqltmp and is joined with AND. Example: FAT_ELLOG,
            ' company 3, AltraCondizione 2 gives " WHERE ditta = 3 AND tipofile = 2".
            If Identificativo = "" Then sqltmp &= IIf(sql.IndexOf("WHERE") > 0, " AND ", " WHERE ") & Ditta
            If Ditta = "" Then sqltmp &= IIf(sql.IndexOf("WHERE") > 0, " AND ", " WHERE ") & Identificativo
            If Ditta <> "" And Identificativo <> "" Then sqltmp &= IIf(sql.IndexOf("WHERE") > 0, " AND ", " WHERE ") & Ditta & " AND " & Identificativo
            If AC <> "" Then sqltmp &= IIf(sqltmp.IndexOf("WHERE") > 0, " AND ", " WHERE ") & AC
        End If

        Dim Param As String
        If ID = 0 Then
            Select Case DatiTabella
                Case TabelleFE.FAT_EL
                    ' esito joins one character each for creatoXlm, inviatoXlm, esitoXlm and
                    ' percheesitoerr: '0' when the trimmed value is empty (or "0" for the first
                    ' three), otherwise '1', so non-empty creatoXlm and inviatoXlm with the other
                    ' two empty give "1100". datafe combines datadoc and oradoc into one datetime.
                    Param = ", (CASE WHEN RTRIM(creatoXlm) = '' THEN '0' WHEN RTRIM(creatoXlm) = '0' THEN '0'" & _
                        "ELSE '1' END) + (CASE WHEN RTRIM(inviatoXlm) = '' THEN '0' WHEN RTRIM(inviatoXlm) = '0' THEN '0' " & _
                        "ELSE '1' END) + (CASE WHEN RTRIM(esitoXlm) = '' THEN '0' WHEN RTRIM(esitoXlm) = '0' THEN '0' " & _
                        "ELSE '1' END) + (CASE WHEN RTRIM(percheesitoerr) = '' THEN '0' ELSE '1' END) AS esito, " & _
                        "CONVERT(datetime, datadoc + ' ' + oradoc) AS datafe"
                Case TabelleFE.FAT_ARCARR
                    Param = ", CONVERT(datetime, data) AS datafe"
                Case Else
                    Param = "" 'con la dicitura else si eliminano gli errori di variabili non inizializzate
            End Select
            If Table Is Nothing Then
                ' Substring(0, 8) is "SELECT *" and Substring(8) is " FROM <table>", so Param
                ' lands right after the star; with AttivaLimite the first seven characters "SELECT
                ' " are followed by "TOP 100 *" instead. Example: "SELECT TOP 100 *,
                ' CONVERT(datetime, data) AS datafe FROM FAT_ARCARR WHERE ditta = 3 ORDER BY ditta
                ' ASC, id DESC".
                sql = IIf(AttivaLimite, sql.Substring(0, 7) & "TOP " & RecordIniziali.ToString & " *", sql.Substring(0, 8)) & Param & sql.Substring(8) & sqltmp & " ORDER BY " & IIf(DatiTabella = TabelleFE.FAT_ELLOG, "ditta ASC, tipo_file ASC, id DESC", "ditta ASC, id DESC")
            Else
                ' The given view comes back untouched when it has rows and fewer of them than the
                ' numeric value of DatiTabella: for FAT_ELLOG (7) a view with 1 to 6 rows is
                ' returned as is, while for FAT_EL (0) this never applies.
                If Table.Count < DatiTabella And Table.Count > 0 Then Return (Table)
                ' Rows are numbered in the same order as a full load and the window just after the
                ' rows already held is read, so a view of 100 rows fetches rows 101 to 200.
                sql = "SELECT * FROM (SELECT *, ROW_NUMBER() OVER (ORDER BY " & IIf(DatiTabella = TabelleFE.FAT_ELLOG, "ditta ASC, tipo_file ASC, id DESC", "ditta ASC, id DESC") & ") [Row] FROM (" & sql.Substring(0, 8) & Param & sql.Substring(8) & sqltmp & ") T) T WHERE [Row] " & _
                    "BETWEEN " & Convert.ToString(Table.Count + 1) & " AND " _
                    & Convert.ToString(Table.Count + RecordIniziali)
            End If
        Else
            sql &= sqltmp
        End If
        Try
            ' The page is filled into a copy of the rows already loaded, so the returned view
            ' holds the earlier pages followed by the new one.
            If Not Table Is Nothing Then DT = Table.ToTable()
            Using DA As New SqlDataAdapter(sql, ConnDB.CreaConnessioneDB)
                DA.Fill(DT)
                DA.SelectCommand.Connection.Close()
            End Using
            Return New DataView(DT) With {.Sort = IIf(DatiTabella = TabelleFE.FAT_ELLOG, "ditta ASC, tipo_file ASC, id DESC", "ditta ASC, id DESC")}
        Catch ex As Exception
            Debug.LOG("ERRORE CaricaDataView -" & DatiTabella.ToString() & " -" & ex.Message & " (" & ConnDB.ERRORE & ")") : Return Nothing
        End Try
    End Function

    Public Function CaricaDataView(ByVal DatiTabella As TabelleFE, ByVal IDAzienda As Integer, ByVal IDs() As String) As DataView
        Dim sql As String = "SELECT * FROM " & DatiTabella.ToString()
        Dim DT As New DataTable, Ditta As String = IIf(IDAzienda = 0, "", "ditta = " & IDAzienda.ToString())
        Dim NomiParametri(IDs.Length - 1) As String
        For k As Integer = 0 To IDs.Length - 1
            NomiParametri(k) = "@id" & k.ToString()
        Next
        ' OrElse binds looser than AndAlso, so the id filter is dropped for an empty array or for
        ' an array holding one empty string, as produced by splitting empty text.
        Dim Identificativo As String = IIf(IDs.Length = 0 OrElse IDs.Length = 1 AndAlso IDs(0) = "", "", "id In (" & Join(NomiParametri, ",") & ")")
        If Ditta & Identificativo <> "" Then
            sql &= " WHERE "
            'i casi singoli sono due; l'altro caso, quello doppio semplice = quando sono inserite entrambe
            If Identificativo = "" Then
                sql &= Ditta
            End If
            If Ditta = "" Then
                sql &= Identificativo
            End If
            If Ditta <> "" And Identificativo <> "" Then
                sql &= Ditta & " AND " & Identificativo
            End If
        End If
        ' FAT_ELDET rows are additionally ordered by numeroriga in the query itself.
        sql &= " ORDER BY ditta, id DESC" & IIf(DatiTabella = TabelleFE.FAT_ELDET, ", numeroriga ASC", "")
        Try
            Using DA As New SqlDataAdapter(sql, ConnDB.CreaConnessioneDB)
                If Identificativo <> "" Then
                    For k As Integer = 0 To IDs.Length - 1
                        ' Long.Parse after Trim accepts surrounding spaces; a non-numeric id
                        ' throws, and the function then returns Nothing.
                        DA.SelectCommand.Parameters.Add(NomiParametri(k), SqlDbType.BigInt).Value = Long.Parse(IDs(k).Trim())
                    Next
                End If
                DA.Fill(DT)
                DA.SelectCommand.Connection.Close()
            End Using
            Return New DataView(DT) With {.Sort = IIf(DatiTabella = TabelleFE.FAT_ELLOG, "ditta ASC, tipo_file ASC, id DESC", "ditta ASC, id DESC")}
        Catch ex As Exception
            Debug.LOG("ERRORE CaricaDataView -" & DatiTabella.ToString() & " -" & ex.Message & " (" & ConnDB.ERRORE & ")") : Return Nothing
        End Try
    End Function

#End Region

#End Region

#End Region

    ''' <summary>
    ''' Reads the whole file in one call, sized by FileInfo.Length; a file larger than
    ''' Int32.MaxValue bytes makes Convert.ToInt32 throw, and exceptions such as a missing file go
    ''' to the caller.
    ''' </summary>
    Friend Function ReadFile(ByVal FileName As String) As Byte()
        Dim TmpFI As New FileInfo(FileName)
        Dim TmpLen As Long = TmpFI.Length
        Dim TmpFS As New FileStream(FileName, FileMode.Open, FileAccess.Read)
        Dim TmpBR As New BinaryReader(TmpFS)
        ReadFile = TmpBR.ReadBytes(Convert.ToInt32(TmpLen))
        TmpFS.Close()
        TmpBR.Close()
    End Function

    Friend Function PasswordGiornaliera() As String
        Dim Giornalieri(10) As String, Password As String = "", Originale As String = ""
        Giornalieri(1) = "E" : Giornalieri(2) = "A" : Giornalieri(3) = "B" : Giornalieri(4) = "H" : Giornalieri(5) = "Z"
        Giornalieri(6) = "G" : Giornalieri(7) = "I" : Giornalieri(8) = "D" : Giornalieri(9) = "L" : Giornalieri(0) = "F"
        ' Built from today's date: the day as two digits, the last two digits of year + 2, two
        ' characters taken with Left from "00" joined to year + 2 (which are the two padding
        ' zeros), then the month as two digits. Each of these eight digits is replaced by the
        ' letter at that index of Giornalieri, so the result is always eight letters, the fifth
        ' and sixth being the letter for 0.
        Originale = Right("00" & Now.Day, 2) & Right("00" & Now.Year + 2, 2) & Left("00" & Now.Year + 2, 2) & Right("00" & Now.Month, 2)
        For y = 0 To Originale.Length - 1
            Password &= Giornalieri(Originale.Substring(y, 1))
        Next
        Return Password
    End Function

    ''' <summary>
    ''' Makes sure each stored password carries PreambleStringKey inside its encrypted form: the
    ''' e-mail password in the INI file, parameter 35, and the ftp_password and pec_Password of each
    ''' FAT_ELPARAM row. A value whose decrypted text lacks the preamble is re-encrypted as preamble
    ''' plus that decrypted text, so a second run finds the preamble and changes nothing. Parametri
    ''' must be loaded first.
    ''' </summary>
    Friend Sub ControlloPassword()
        Dim Testo As String = ""
        If IniFile.CheckIniExists() Then Testo = IniFile.IniRead("Parametri Email", "Password")
        If Testo <> "" Then
            If DecryptPassword(Testo).IndexOf(PreambleStringKey) < 0 Then IniFile.IniWrite("Parametri Email", "Password", EncryptPassword(PreambleStringKey & DecryptPassword(Testo)))
        End If

        If Parametri.ContainsKey("ID35") Then Testo = LeggiParametro(35)
        If Testo <> "" Then
            If DecryptPassword(Testo).IndexOf(PreambleStringKey) < 0 Then SalvaParametro(35, EncryptPassword(PreambleStringKey & DecryptPassword(Testo)))
        End If

        Dim cr As New Classe_DataReader, aziende As New Hashtable, sql As String
        sql = "Select id_ditta, ftp_password, pec_Password FROM FAT_ELPARAM ORDER BY id_ditta"
        Try
            cr.Esegui(sql, ConnDB.CreaConnessioneDB())
            While cr.Read
                If cr("ftp_password").Trim() <> "" Then
                    If DecryptPassword(cr("ftp_password").Trim()).IndexOf(PreambleStringKey) < 0 Then
                        ' EncryptPassword returns Base64, which contains no single quotes, so its
                        ' output can be concatenated into the UPDATE without doubling quotes.
                        ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_ELPARAM Set ftp_password = '" & EncryptPassword(PreambleStringKey & DecryptPassword(cr("ftp_password").Trim())) & "' WHERE id_ditta = " & cr("id_ditta"))
                    End If
                End If
                If cr("pec_Password").Trim() <> "" Then
                    If DecryptPassword(cr("pec_Password").Trim()).IndexOf(PreambleStringKey) < 0 Then
                        ConnDB.EseguiQuerySenzaRisultato("UPDATE FAT_ELPARAM SET pec_Password = '" & EncryptPassword(PreambleStringKey & DecryptPassword(cr("pec_Password").Trim())) & "' WHERE id_ditta = " & cr("id_ditta"))
                    End If
                End If
            End While
            cr.Close()
        Catch ex As Exception
            Debug.LOG("ERRORE ControlloPassword -" & ex.Message & " (" & ConnDB.ERRORE & ")")
        End Try
    End Sub

#Region "Password criptate"

    'Cripta la password che viene salvata negli INI
    Friend Function EncryptPassword(ByVal Text As String) As String
        'AES encryption algorithm uses a 256-bit key to encrypt and a 128-bit initialization vector (a.k.a. IV) to start the encryption process
        'The salt size must be at least 8 bytes
        Dim data As Byte() = System.Text.Encoding.Unicode.GetBytes(Text)

        ' Key and IV come from one Rfc2898DeriveBytes stream with a fixed salt: the first 32 bytes
        ' become the key and the next 16 the IV, so the same text always encrypts to the same
        ' Base64 string and DecryptPassword can rebuild both from the constant alone.
        Using Aes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create
            Dim KeyGen As New Rfc2898DeriveBytes(EncryptionKey, New Byte() {&H0, &H1, &H2, &H3, &H4, _
                                                                        &H5, &H6, &H7, &H8, &H9, _
                                                                        &HA, &HB, &HC})
            'Basic usage of the key set and IV methods
            Aes.Key = KeyGen.GetBytes(32) 'Expected a 32 byte key
            Aes.IV = KeyGen.GetBytes(16) 'Expected a 16 byte IV

            'Create a memory stream.
            Using stream As New IO.MemoryStream()
                'Create a CryptoStream, pass it the MemoryStream, CreateEncryptor with key and IV, and specify CryptoStreamMode.Write.
                Using CryptoStream As New CryptoStream(stream, Aes.CreateEncryptor(), CryptoStreamMode.Write)
                    'Write the data and make it do the encryption.
                    CryptoStream.Write(data, 0, data.Length)
                    CryptoStream.Close()
                End Using
                ' Closing the CryptoStream writes the final padded block, so the memory stream is
                ' complete only afterwards; ToArray still works on the MemoryStream after that
                ' Close has closed it too.
                Text = System.Convert.ToBase64String(stream.ToArray()) 'Put the encrypted data in text
            End Using
        End Using
        Return Text
    End Function

    'Decripta la password e la ricostruisce in chiaro (con identificativi)
    Friend Function DecryptPassword(ByVal CryptText As String) As String
        CryptText = CryptText.Replace(" ", "+") 'Rimuove tutti gli spazi che vengono aggiunti in automatico (al POST) nei caratteri '+', e li sostituisce con quello originale
        ' Any failure in this block, such as text that is not Base64 or was not made by
        ' EncryptPassword, gives "-" instead of an exception; ControlloPassword then sees no
        ' preamble in that result.
        Try
            'Converte nel formato originale dalla forma base64String
            Dim cipher As Byte() = System.Convert.FromBase64String(CryptText)

            'AES encryption algorithm uses a 256-bit key to encrypt and a 128-bit initialization vector (a.k.a. IV) to start the encryption process
            'The salt size must be at least 8 bytes
            Using Aes As System.Security.Cryptography.Aes = System.Security.Cryptography.Aes.Create
                ' Key, IV and salt must be derived exactly as in EncryptPassword, and the bytes
                ' are decoded as UTF-16 because EncryptPassword encoded them with
                ' Encoding.Unicode.
                Dim KeyGen As New Rfc2898DeriveBytes(EncryptionKey, New Byte() {&H0, &H1, &H2, &H3, &H4, _
                                                                            &H5, &H6, &H7, &H8, &H9, _
                                                                            &HA, &HB, &HC})
                'Basic usage of the key set and IV methods
                Aes.Key = KeyGen.GetBytes(32) 'Expected a 32 byte key
                Aes.IV = KeyGen.GetBytes(16) 'Expected a 16 byte IV

                'Create a memory stream.
                Using stream As New IO.MemoryStream()
                    'Create a CryptoStream, pass it MemoryStream, specify CreateDecryptor and CryptoStreamMode.Write
                    Using CryptoStream As New CryptoStream(stream, Aes.CreateDecryptor(), CryptoStreamMode.Write)
                        'Write the data and make it do the decryption
                        CryptoStream.Write(cipher, 0, cipher.Length)

                        'Close the out Crypto stream (or do a final flush.)
                        CryptoStream.Close()
                    End Using

                    'Put it back to string form
                    CryptText = System.Text.Encoding.Unicode.GetString(stream.ToArray())
                End Using
            End Using

            ' For values encrypted with the preamble, the returned text still starts with
            ' PreambleStringKey.
            Return CryptText
        Catch ex As Exception
            'Non è stato possibile decriptare la password
            Return "-"
        End Try
    End Function

#End Region

    'Serve a disegnare il cursore personalizzato
    Friend Function CreateCursor(ByVal Image As Bitmap) As Cursor
        ' _Ptr holds the last cursor handle made here; it is destroyed before a new one is
        ' created, so a Cursor returned by the previous call must no longer be used once this runs
        ' again.
        If _Ptr <> IntPtr.Zero Then DestroyIcon(_Ptr)
        Dim _Tmp As IntPtr, _Info As IconInfo = New IconInfo
        '--- create icon info ---
        _Info.fIcon = False
        ' GetHbitmap creates a separate GDI bitmap on each call, so mask and colour are two
        ' handles, both deleted once the icon exists; CreateIconIndirect keeps its own copies of
        ' them.
        _Info.hbmMask = Image.GetHbitmap
        _Info.hbmColor = Image.GetHbitmap
        '--- create Icon ---
        _Tmp = Marshal.AllocHGlobal(Marshal.SizeOf(_Info))
        ' The structure is copied into unmanaged memory because CreateIconIndirect takes a pointer
        ' to it.
        Marshal.StructureToPtr(_Info, _Tmp, True)
        Try
            _Ptr = CreateIconIndirect(_Tmp)
        Catch ex As Exception
            ' Without user32 (e.g. under Mono) no custom cursor can be made: a standard one stands in.
            Marshal.FreeHGlobal(_Tmp)
            Return Cursors.Hand
        End Try
        '--- release ---
        If (_Tmp <> IntPtr.Zero) Then Marshal.FreeHGlobal(_Tmp)
        _Tmp = New IntPtr
        '--- release ---
        If (_Info.hbmMask <> IntPtr.Zero) Then DeleteObject(_Info.hbmMask)
        If (_Info.hbmColor <> IntPtr.Zero) Then DeleteObject(_Info.hbmColor)
        _Info = New IconInfo
        '--- create cursor ---
        Return New Cursor(_Ptr)
    End Function


#Region "Varie"

    'Blocca la form
    Friend Sub SfondoBloccato(ByVal Form As Form, ByVal Attivo As Boolean, Optional ByVal Attesa_MSec As Integer = 0, Optional ByVal TestoDaVisualizzare As String = "Caricamento in corso ...")
        ' Blocking covers the whole window with a picture box showing its darkened capture,
        ' optionally with a large centred caption, then waits Attesa_MSec while still pumping
        ' messages. Unblocking removes and disposes both controls and forgets the capture; only
        ' that path goes through the Invoke helpers.
        If Attivo Then
            Dim pos As Point = Form.Bounds.Location
            Dim bmp As New Bitmap(Form.Size.Width, Form.Size.Height)
            Using g As Graphics = Graphics.FromImage(bmp)
                If BmpSfondo Is Nothing Then
                    ' Only the part of the window that lies on its screen is copied, to the same place in the bitmap.
                    Dim Visibile As Rectangle = Rectangle.Intersect(Form.Bounds, Screen.FromControl(Form).Bounds)
                    ' The destination is offset by the visible part's distance from the form's
                    ' corner: a form at x = -20 copies its on-screen part to x = 20 in the bitmap
                    ' and leaves the first 20 columns blank.
                    g.CopyFromScreen(Visibile.X, Visibile.Y, Visibile.X - pos.X, Visibile.Y - pos.Y, Visibile.Size)
                    ' BmpSfondo is the same bitmap that the fill below darkens, so the stored copy
                    ' is already darkened and later calls redraw it without darkening twice.
                    BmpSfondo = bmp
                    Dim br As New SolidBrush(Color.FromArgb(55, Color.Black))
                    g.FillRectangle(br, New Rectangle(Point.Empty, bmp.Size))
                Else
                    g.DrawImage(BmpSfondo, 0, 0)
                End If
            End Using
            ' When a control named "PB" already exists, as on a second blocking call, the existing
            ' _PB and _LB are reused instead of new ones.
            If Form.Controls.Find("PB", True).Length = 0 Then
                _PB = New PictureBox
                _LB = New gLabel.gLabel
            End If
            Form.Controls.Add(_PB)
            _PB.Size = Form.Size
            ' PointToScreen(Point.Empty) is the screen position of the client area, so this is the
            ' client area's negative offset inside the window: with an 8-pixel border and a
            ' 31-pixel title bar the box sits at (-8, -31) and lines up with the captured window
            ' image.
            _PB.Location = Form.Location - Form.PointToScreen(Point.Empty)
            _PB.Image = bmp
            _PB.Name = "PB"
            If TestoDaVisualizzare <> "" Then
                Form.Controls.Add(_LB)
                _LB.Height = 60
                _LB.Width = Form.Width - 50
                _LB.FillType = gLabel.gLabel.eFillType.Solid
                _LB.Glow = 7
                _LB.Font = New Font(Form.Font.FontFamily, Form.Font.Size * 4, FontStyle.Bold)
                _LB.ForeColor = Color.OrangeRed
                _LB.GlowColor = Color.DarkRed
                _LB.BackColor = Color.Transparent
                _LB.ShadowColor = Color.Black
                _LB.ShadowOffset = New Point(3, 3)
                _LB.ShadowState = True
                _LB.TextAlign = ContentAlignment.MiddleCenter
                _LB.Text = TestoDaVisualizzare
                ' Assigning the division to an Integer rounds to the nearest whole number, with
                ' halves going to the even one: form height 451 and label height 60 give 195.5,
                ' which becomes 196.
                _LB.Top = (Form.Height - _LB.Height) / 2
                _LB.Left = (Form.Width - _LB.Width) / 2
                ' Adding the label to the picture box moves it there from the form, since a
                ' control has one parent, so it is drawn over the capture.
                _PB.Controls.Add(_LB)
            End If
            _PB.BringToFront()
            If Attesa_MSec > 0 Then Attesa(Attesa_MSec)
        Else
            ' Unblocking does nothing unless both a capture and a picture box exist, so a second
            ' unblocking call has no effect.
            If Not BmpSfondo Is Nothing AndAlso Not _PB Is Nothing Then
                BmpSfondo = Nothing
                RemoveControl(Form, _LB)
                RemoveControl(Form, _PB)
                ' SetControl disposes the control and returns Nothing, and assigning that return
                ' value is what clears the field.
                _LB = SetControl(_LB, Nothing)
                _PB = SetControl(_PB, Nothing)
            End If
        End If
        ' DoEvents lets the window paint the overlay, or its removal, before the caller carries
        ' on.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' When called off the owning thread it calls itself again through Invoke on that thread and
    ''' returns that result. With Value Nothing the control is disposed and Nothing is returned; any
    ''' other value is simply returned.
    ''' </summary>
    Private Function SetControl(ByRef Control As Control, ByVal Value As Object) As Object
        ControlTmp = Control
        If ControlTmp.InvokeRequired Then
            Dim d As New SetControlCallback(AddressOf SetControl)
            Return ControlTmp.Invoke(d, New Object() {Control, Value})
        Else
            If Value Is Nothing Then
                ControlTmp.Dispose()
            End If
            ControlTmp = Value
            Return ControlTmp
        End If
    End Function

    Private Delegate Sub RemoveControlCallback(ByVal Control1 As Control, ByVal Control2 As Control)
    ''' <summary>
    ''' Removes Control2 from Control1's children on the thread that owns Control1, going through
    ''' Invoke when called from another thread.
    ''' </summary>
    Private Sub RemoveControl(ByVal Control1 As Control, ByVal Control2 As Control)
        ControlTmp = Control1
        If ControlTmp.InvokeRequired Then
            Dim d As New RemoveControlCallback(AddressOf RemoveControl)
            ControlTmp.Invoke(d, New Object() {Control1, Control2})
        Else
            ControlTmp.Controls.Remove(Control2)
        End If
    End Sub

    ''' <summary>
    ''' DoubleBuffered is a protected property of Control, so it is set through reflection with
    ''' NonPublic and SetProperty binding.
    ''' </summary>
    Friend Sub SetDoubleBuffered(ByVal control As Control)
        ' doing this reduces flicker when moving the Splitter, 
        ' dragging objects over the control in a DragDrop fashion, 
        ' and anytime you perform many sequential, fast updates 

        GetType(Control).InvokeMember("DoubleBuffered", _
                                      System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.SetProperty, _
            Nothing, control, New Object() {True})
    End Sub

#End Region

#Region "MessageBox - PasswordCheck - GetControlImage - ResizeImage - ConvertBitmapToIcon"

    ''' <summary>
    ''' Risultato of Frm_MsgBox is read straight after its constructor returns, with no Show call
    ''' here, and handed back as the DialogResult.
    ''' </summary>
    Friend Function MessageBox(ByVal Descrizione As String, ByVal Form As Control, Optional ByVal AutoChiusura As Integer = 0, Optional ByVal Icona As MsgBoxStyle = MsgBoxStyle.Information, Optional ByVal Pulsanti As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal FocusPulsante As Byte = 0, Optional ByVal Titolo As String = "") As DialogResult
        Dim MsgBoxPersonalizzata As New Frm_MsgBox(Descrizione, Form, AutoChiusura, Icona, Pulsanti, FocusPulsante, Titolo)
        Return MsgBoxPersonalizzata.Risultato
    End Function

    ''' <summary>
    ''' Same pattern with Frm_Password: its Risultato, read right after construction, is the Boolean
    ''' result.
    ''' </summary>
    Friend Function PasswordCheck(ByVal Titolo As String, ByVal Form As Control, Optional ByVal Icona As MsgBoxStyle = MsgBoxStyle.Information, Optional ByVal ModoPassword As ModePassword = ModePassword.Password) As Boolean
        Dim PasswordPersonalizzata As New Frm_Password(Titolo, Form, Icona, ModoPassword)
        Return PasswordPersonalizzata.Risultato
    End Function

    'Restituisce l'immagine del controllo selezionato (Screenshot)
    Friend Function GetControlImage(ByVal Control As Control) As Bitmap
        ' Captures screen pixels, so anything lying over the control at that moment is captured
        ' too; a control without a parent uses Location directly as screen coordinates, which
        ' holds for a top-level form.
        Dim image As New Bitmap(Control.Width, Control.Height, Imaging.PixelFormat.Format32bppArgb)
        Dim pos As Point = If(Control.Parent Is Nothing, Control.Location, Control.Parent.PointToScreen(Control.Location))
        Using gr As Graphics = Graphics.FromImage(image)
            gr.CopyFromScreen(pos.X, pos.Y, 0, 0, Control.Size, CopyPixelOperation.SourceCopy)
        End Using
        Return image
    End Function

    ''' <summary>
    ''' Fits the image inside width by height keeping its aspect ratio; with onlyResizeIfWider an
    ''' image no wider than width is never enlarged, while without it a small image can be scaled
    ''' up.
    ''' </summary>
    Friend Function ResizeImage(ByVal image As Image, ByVal width As Integer, ByVal height As Integer, ByVal onlyResizeIfWider As Boolean) As Image
        ' Prevent using images internal thumbnail
        image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        If onlyResizeIfWider AndAlso image.Width <= width Then
            width = image.Width
        End If
        ' Example: 800×600 into 400×200 gives newHeight 600*400/800 = 300, too tall, so width
        ' becomes 800*200/600 = 266.67, rounded to 267, and the result is 267×200.
        Dim newHeight As Integer = image.Height * width / image.Width
        If newHeight > height Then
            width = image.Width * height / image.Height
            newHeight = height
        End If
        Return image.GetThumbnailImage(width, newHeight, Nothing, IntPtr.Zero)
    End Function

    Friend Function ConvertBitmapToIcon(ByVal Bitmap As Bitmap) As Icon
        ' GetHicon creates a new unmanaged icon handle on each call, and the returned Icon wraps
        ' that handle.
        Return Icon.FromHandle(Bitmap.GetHicon)
    End Function

#End Region

    ''' <summary>
    ''' Busy-waits until the deadline while pumping messages, so the UI keeps responding but the CPU
    ''' stays busy, and events handled meanwhile can re-enter the code that called Attesa. A
    ''' negative value returns at once; zero can still loop until the clock moves on.
    ''' </summary>
    Friend Sub Attesa(ByVal MilliSecondi As Integer)
        Try
            Dim temp As Date = Now.AddMilliseconds(MilliSecondi)
            While (Date.Compare(temp, Now()) >= 0)
                Application.DoEvents()
            End While
        Catch ex As Exception
        End Try
    End Sub


End Module
