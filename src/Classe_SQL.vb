' Wraps SQL Server access through System.Data.SqlClient: connection settings live in properties,
' either parsed from a full connection string assigned to SQLConnect or set one by one, and
' CreaConnessioneDB turns them into an open SqlConnection. The three Esegui functions follow one
' pattern: use the caller's transaction and connection if a transaction is given, otherwise pick a
' working connection, run the SQL inside a local transaction and commit it. On success,
' connections returned by CreaConnessioneDB are closed, while CNInterno is left open. Errors are
' caught rather than thrown: each call first clears ERRORE, stores the exception message there on
' failure and returns a failure value.
Imports System.Data.SqlClient

Friend Class Classe_SQL
    ''' <summary>
    ''' Only CreaConnessioneDB writes to this log; the query functions report failures solely
    ''' through ERRORE.
    ''' </summary>
    Private Debug As New Classe_LOG

    Private _SQLConnect As String
    Property SQLConnect As String
        Get
            Return _SQLConnect
        End Get
        Set(value As String)
            ' Each piece is tested in Case order with a case-insensitive substring match, and the
            ' first match wins; the text between the first and any second '=' is stored, so
            ' "Server=db1;Database=Shop" sets DominioServer to "db1" and Database to "Shop". A
            ' matching piece with no '=' makes Split("=")(1) throw before anything is stored.
            Dim Spaccata() As String = value.Split(";")
            For Each Pezzetto As String In Spaccata
                Select Case True
                    Case Pezzetto.ToLower.Contains("data source"), Pezzetto.ToLower.Contains("server")
                        DominioServer = Pezzetto.Split("=")(1)
                    Case Pezzetto.ToLower.Contains("uid"), Pezzetto.ToLower.Contains("userid")                 'System.Data.SqlClient dice   user id
                        UtenteServer = Pezzetto.Split("=")(1)
                    Case Pezzetto.ToLower.Contains("pwd"), Pezzetto.ToLower.Contains("password")               'Sistem.Data.SqlClient dice   password
                        PasswordServer = Pezzetto.Split("=")(1)
                    Case Pezzetto.ToLower.Contains("database")
                        Database = Pezzetto.Split("=")(1)
                End Select
            Next
            ' The raw string is kept as given, so CreaConnessioneDB uses it plus fixed options
            ' rather than rebuilding it from the parsed properties.
            _SQLConnect = value
        End Set
    End Property

    Private _DominioServer As String
    Property DominioServer As String
        Get
            Return _DominioServer
        End Get
        Set(value As String)
            _DominioServer = value
        End Set
    End Property

    Private _Database As String
    Property Database As String
        Get
            Return _Database
        End Get
        Set(value As String)
            _Database = value
        End Set
    End Property

    Private _UtenteServer As String
    Property UtenteServer As String
        Get
            Return _UtenteServer
        End Get
        Set(value As String)
            _UtenteServer = value
        End Set
    End Property

    Private _PasswordServer As String
    Property PasswordServer As String
        Get
            Return _PasswordServer
        End Get
        Set(value As String)
            _PasswordServer = value
        End Set
    End Property

    Private _PathFoto As String
    Property PathFoto As String
        Get
            Return _PathFoto
        End Get
        Set(value As String)
            _PathFoto = value
        End Set
    End Property

    Private _PathNorlazaLocale As String
    Property PathNorlazaLocale As String
        Get
            Return _PathNorlazaLocale
        End Get
        Set(value As String)
            _PathNorlazaLocale = value
        End Set
    End Property

    Private _TerminaleAscolto As Long
    Property TerminaleAscolto As Long
        Get
            Return _TerminaleAscolto
        End Get
        Set(value As Long)
            _TerminaleAscolto = value
        End Set
    End Property

    Private _ElaboraCode As Boolean
    Property ElaboraCode As Boolean
        Get
            Return _ElaboraCode
        End Get
        Set(value As Boolean)
            _ElaboraCode = value
        End Set
    End Property

    Private _NomeSito As String
    Property NomeSito As String
        Get
            Return _NomeSito
        End Get
        Set(value As String)
            _NomeSito = value
        End Set
    End Property

    Private _URLSito As String
    Property URLSito As String
        Get
            Return _URLSito
        End Get
        Set(value As String)
            _URLSito = value
        End Set
    End Property

    Private _EmailMittente As String
    Property EmailMittente As String
        Get
            Return _EmailMittente
        End Get
        Set(value As String)
            _EmailMittente = value
        End Set
    End Property

    Private _CNInterno As SqlConnection
    Property CNInterno As SqlConnection
        Get
            Return _CNInterno
        End Get
        Set(value As SqlConnection)
            _CNInterno = value
        End Set
    End Property

    Private _ERRORE As String
    Property ERRORE As String
        Get
            Return _ERRORE
        End Get
        Set(value As String)
            _ERRORE = value
        End Set
    End Property

    ''' <summary>
    ''' One named value for EseguiQuerySenzaRisultato to bind as a SqlParameter; a default instance
    ''' has Name and Value set to Nothing.
    ''' </summary>
    Structure Parametro
        Dim Name As String
        Dim Value As Object
        Public Sub New(Name As String, Value As Object)
            Me.Name = Name
            Me.Value = Value
        End Sub
    End Structure

    <ComponentModel.Description("Serve per connettere un SQLConnection")>
    Function CreaConnessioneDB() As SqlConnection
        Try
            Dim CN_Interno As SqlConnection = Nothing

            ERRORE = ""

            Dim CN_LAVORO As New SqlConnection

            ' When no string was assigned, one is built from the four properties and stored in
            ' _SQLConnect, so later calls take the Else branch and ignore later property changes.
            If _SQLConnect Is Nothing Then
                _SQLConnect = "Data Source=" & DominioServer & ";Persist Security Info=True;UID=" & UtenteServer & ";PWD=" & PasswordServer & ";Database=" & Database & ";Packet Size=2048;Integrated Security=False;Connect Timeout=5;"
                CN_LAVORO.ConnectionString = _SQLConnect
            Else
                ' A ';' is added only if the stored string lacks a trailing one, e.g.
                ' "Server=x;Database=y" becomes "Server=x;Database=y;Packet Size=2048;Integrated
                ' Security=False;Connect Timeout=5;". _SQLConnect itself is not changed.
                CN_LAVORO.ConnectionString = _SQLConnect & IIf(_SQLConnect.Substring(_SQLConnect.Length - 1, 1) = ";", "", ";") & "Packet Size=2048;Integrated Security=False;Connect Timeout=5;"
            End If
            ' A failed open, bounded by the 5-second connect timeout, lands in the Catch, which
            ' returns Nothing. Callers then fail on BeginTransaction and report that error through
            ' their own Catch.
            CN_LAVORO.Open()

            Return CN_LAVORO
        Catch ex As Exception
            ERRORE = (ex.Message)
            Debug.LOG("ERRORE CreaConnessioneDB - " & ERRORE)
            Return Nothing
        End Try
    End Function


    <ComponentModel.Description("Serve per Eseguire una Query senza nessun risultato di Ritorno, Per Esempio una Query di DELETE o UPDATE")>
    Function EseguiQuerySenzaRisultato(SQL As String, Optional Transazione As SqlTransaction = Nothing, Optional FileName As Parametro = Nothing, Optional CN_DB As SqlConnection = Nothing) As Boolean
        Dim TR_Locale As SqlTransaction = Nothing

1:
        ' The numeric labels let Erl() in the Catch report the last label passed; for example, a
        ' failure in BeginTransaction is reported with 53.
        Try
11:
            Dim CN_Lavoro As SqlConnection = Nothing
12:
            Dim CN_Interno As SqlConnection = CNInterno
13:
            ERRORE = ""

14:
            Dim TR_Esterno As Boolean
            ' Without a transaction, the connection is chosen in this order: CNInterno if it is
            ' open, otherwise a new connection, unless CN_DB is given, in which case CN_DB is used
            ' and opened if needed.
            If IsNothing(Transazione) Then
15:
                TR_Esterno = False
16:
                If IsNothing(CN_DB) Then
17:
                    If IsNothing(CN_Interno) = False Then
                        If CN_Interno.State = ConnectionState.Open Then
18:
                            CN_Lavoro = CN_Interno
                        Else
                            CN_Lavoro = CreaConnessioneDB()
                        End If
19:
                    Else
                        CN_Lavoro = CreaConnessioneDB()
                    End If
2:
                Else
                    If CN_DB.State = ConnectionState.Open Then
                        'In questo caso la Connessione al DB deve rimanere Aperta
                        CN_Lavoro = CN_DB
                    Else
                        'Faccio l'Open della connessione
                        CN_DB.Open()
                        CN_Lavoro = CN_DB
                    End If
                End If
3:
            Else
                ' In a Boolean function, Nothing becomes False, so a transaction without CN_DB
                ' fails while ERRORE stays cleared. CN_DB must be the connection the transaction
                ' belongs to.
                If IsNothing(CN_DB) = True Then Return Nothing
                TR_Esterno = True
4:
            End If
5:

            Dim CMD As SqlCommand
            If TR_Esterno = True Then
51:
                CMD = New SqlCommand(SQL, CN_DB, Transazione)
52:
            Else
53:
                TR_Locale = CN_Lavoro.BeginTransaction
54:
                CMD = New SqlCommand(SQL, CN_Lavoro, TR_Locale)
6:
            End If
            ' VB compares Nothing as equal to "", so the default Parametro adds no parameter. A
            ' Value of Nothing is also skipped, and at most one parameter is ever bound.
            If FileName.Name <> "" Then
                If FileName.Value IsNot Nothing Then
                    If FileName.Value.GetType Is GetType(Byte()) Then
                        CMD.Parameters.Add(New SqlParameter(FileName.Name, FileName.Value))
                    Else
                        CMD.Parameters.Add(New SqlParameter(FileName.Name, FileName.Value))
                    End If
                End If
            End If
            CMD.ExecuteNonQuery()
            ' An external transaction is neither committed nor rolled back here; the caller owns
            ' it.
            If TR_Esterno = False Then
                TR_Locale.Commit()
                ' A caller's CN_DB stays open even when this function opened it.
                If IsNothing(CN_DB) = True Then
                    ' The connection made here goes back to the pool.
                    If CN_Lavoro IsNot CNInterno Then CN_Lavoro.Close()
                End If
7:
            End If
            CMD.Dispose()
8:

            Return True

        Catch ex As Exception
            ERRORE = ex.Message & " ||| " & Erl()

            ' Only the local transaction is rolled back; an external one is left for the caller to
            ' end.
            If TR_Locale IsNot Nothing Then TR_Locale.Rollback()
            Return False
        End Try

    End Function


    <ComponentModel.Description("Serve per Eseguire una Query che restituisce un solo valore (prima colonna della prima riga); esegue anche Query di UPDATE")>
    Function EseguiQuerySingoloRisultato(SQL As String, Optional Transazione As SqlTransaction = Nothing, Optional CN_DB As SqlConnection = Nothing) As String
        Dim TR_Locale As SqlTransaction = Nothing
        Try
            ERRORE = ""

            Dim TR_Esterno As Boolean
            Dim CN_Lavoro As SqlConnection = Nothing
            ' This function checks CN_DB before CNInterno, the reverse of
            ' EseguiQuerySenzaRisultato's order, and opens CN_DB if it is closed.
            If IsNothing(Transazione) Then
                TR_Esterno = False
                If IsNothing(CN_DB) = False Then
                    If CN_DB.State <> ConnectionState.Open Then CN_DB.Open()
                    CN_Lavoro = CN_DB
                ElseIf IsNothing(CNInterno) = False AndAlso CNInterno.State = ConnectionState.Open Then
                    CN_Lavoro = CNInterno
                Else
                    CN_Lavoro = CreaConnessioneDB()
                End If
            Else
                ' Nothing is also the failure value, so a transaction without CN_DB looks like an
                ' error, but with ERRORE empty.
                If IsNothing(CN_DB) Then Return Nothing
                TR_Esterno = True
            End If

            Dim CMD As SqlCommand
            If TR_Esterno = True Then
                CMD = New SqlCommand(SQL, CN_DB, Transazione)
            Else
                TR_Locale = CN_Lavoro.BeginTransaction
                CMD = New SqlCommand(SQL, CN_Lavoro, TR_Locale)
            End If

            ' Nothing (no row) and DBNull both give "".
            Dim Valore As String = Convert.ToString(CMD.ExecuteScalar)
            If TR_Esterno = False Then TR_Locale.Commit()
            CMD.Dispose()
            ' Only a connection from CreaConnessioneDB is closed; a caller's CN_DB and CNInterno
            ' stay open.
            If CN_Lavoro IsNot CN_DB AndAlso CN_Lavoro IsNot CNInterno Then CN_Lavoro.Close()
            Return Valore
        Catch ex As Exception
            ERRORE = ex.Message
            If TR_Locale IsNot Nothing Then TR_Locale.Rollback()
            ' Nothing, as opposed to "", separates a failure from a query that returned no row or
            ' NULL.
            Return Nothing
        End Try

    End Function


    <ComponentModel.Description("Serve per Eseguire una Query senza nessun risultato di Ritorno, Per Esempio una Query di DELETE o UPDATE")>
    Function EseguiQueryIdentityInsert(SQL As String, Optional Transazione As SqlTransaction = Nothing, Optional CN_DB As SqlConnection = Nothing) As Long
        Dim TR_Locale As SqlTransaction = Nothing
        Try
            ' The function name acts as the return variable, so a path that ends without Return
            ' yields whatever was last assigned here or below.
            EseguiQueryIdentityInsert = -1
            ERRORE = ""

            ' InStr gives 0 when the text is absent, so any SQL without "INSERT INTO", compared in
            ' upper case, returns -1 without touching the database.
            If (InStr(SQL.ToUpper, "INSERT INTO")) <= 0 Then Return -1

            Dim TR_Esterno As Boolean
            Dim CN_Lavoro As SqlConnection = Nothing
            ' Without a transaction, CN_DB is not considered; only CNInterno or a new connection
            ' is used.
            If IsNothing(Transazione) Then
                TR_Esterno = False
                If IsNothing(CNInterno) = False Then
                    If CNInterno.State = ConnectionState.Open Then
                        CN_Lavoro = CNInterno
                    Else
                        CN_Lavoro = CreaConnessioneDB()
                    End If
                Else
                    CN_Lavoro = CreaConnessioneDB()
                End If
            Else
                If IsNothing(CN_DB) Then Return -1
                TR_Esterno = True
            End If

            ' The INSERT itself returns no result set, so ExecuteScalar reads the SELECT; for
            ' example, "INSERT INTO T(a) VALUES(1)" becomes "INSERT INTO T(a) VALUES(1); SELECT
            ' SCOPE_IDENTITY() AS ID".
            SQL += "; SELECT SCOPE_IDENTITY() AS ID"

            Dim CMD As SqlCommand
            If TR_Esterno = True Then
                CMD = New SqlCommand(SQL, CN_DB, Transazione)
            Else
                TR_Locale = CN_Lavoro.BeginTransaction
                CMD = New SqlCommand(SQL, CN_Lavoro, TR_Locale)
            End If

            Dim ID As Object = CMD.ExecuteScalar
            ' SCOPE_IDENTITY() is NULL when the insert produced no identity value in this scope,
            ' which arrives as DBNull and is mapped to -1.
            If IsNothing(ID) Then
                EseguiQueryIdentityInsert = -1
            ElseIf IsDBNull(ID) Then
                EseguiQueryIdentityInsert = -1
            Else
                ' The value arrives as a numeric object, is turned into a Double by Val and then
                ' stored as a Long, so an identity of 42 returns 42.
                EseguiQueryIdentityInsert = Val(ID)
            End If
            If TR_Esterno = False Then TR_Locale.Commit()
            If IsDBNull(EseguiQueryIdentityInsert) Then EseguiQueryIdentityInsert = -1
            CMD.Dispose()
            ' Only a connection from CreaConnessioneDB is closed; CNInterno stays open for later
            ' calls.
            If TR_Esterno = False AndAlso CN_Lavoro IsNot CNInterno Then CN_Lavoro.Close()
        Catch ex As Exception
            ERRORE = ex.Message
            If TR_Locale IsNot Nothing Then TR_Locale.Rollback()
            Return -1
        End Try

    End Function

End Class
