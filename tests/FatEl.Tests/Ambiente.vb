Imports System.IO
Imports System.Net.Sockets
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test environment per test class: a fresh SQL Server stand-in with the sample data, the host
''' detection file next to FatEl (in the test folder for the command line, in the test host's folder
''' for the forms) and the module state that Sub Main sets up. The mail servers are the ones the test
''' command starts.
''' </summary>
Public Class Ambiente
    Implements IDisposable

    Public Shared ReadOnly PortaSQL As Integer = Val(If(Environment.GetEnvironmentVariable("FATEL_TEST_SQL_PORT"), "14331"))
    Public Shared ReadOnly CartellaTest As String = Path.GetDirectoryName(GetType(Ambiente).Assembly.Location)
    Public Shared ReadOnly Radice As String = Path.GetFullPath(Path.Combine(CartellaTest, "../../../../.."))
    Public Shared ReadOnly StatoPosta As String = If(Environment.GetEnvironmentVariable("FATEL_MAIL_STATE"), "/tmp/fatel-mail")
    Private Server As Process

    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
        Dim Info As New ProcessStartInfo("dotnet", """" & Path.Combine(Radice, "stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll") & """ " & PortaSQL) With {.UseShellExecute = False}
        Server = Process.Start(Info)
        For i As Integer = 1 To 150
            Try
                Using C As New TcpClient("127.0.0.1", PortaSQL)
                End Using
                Exit For
            Catch
                Threading.Thread.Sleep(200)
            End Try
        Next
        ' Connections pooled by an earlier class point at the stand-in that class stopped.
        Data.SqlClient.SqlConnection.ClearAllPools()
        For Each Cartella As String In {CartellaTest, Application.StartupPath}
            ScriviOliged(Cartella)
            Directory.CreateDirectory(Path.Combine(Cartella, "Archivio_XSL"))
            For Each Xsl As String In Directory.GetFiles(Path.Combine(CartellaTest, "Archivio_XSL"))
                If Cartella <> CartellaTest Then File.Copy(Xsl, Path.Combine(Cartella, "Archivio_XSL", Path.GetFileName(Xsl)), True)
            Next
        Next
        NuovoAvvio()
    End Sub

    Public Shared Sub ScriviOliged(Cartella As String)
        ScriviConfigurazione(Cartella, "Oliged.xml", "<?xml version=""1.0"" encoding=""utf-8""?><Oliged dataBaseName=""FATEL""><DBServerName>127.0.0.1," & PortaSQL & "</DBServerName><DBUsername>sa</DBUsername><DBPassword>fatel</DBPassword></Oliged>")
    End Sub

    ''' <summary>Writes a host detection file, removing the other two so that this one is found.</summary>
    Public Shared Sub ScriviConfigurazione(Cartella As String, Nome As String, Testo As String)
        For Each Altro As String In {"Start.exe", "Conf.ini", "Oliged.xml"}
            File.Delete(Path.Combine(Cartella, Altro))
        Next
        File.WriteAllText(Path.Combine(Cartella, Nome), Testo)
    End Sub

    ''' <summary>Runs FatEl.exe from the test folder as a user runs it, and returns when it ends.</summary>
    Public Shared Sub Esegui(ParamArray Argomenti As String())
        Dim Info As New ProcessStartInfo("mono", "FatEl.exe " & String.Join(" ", Argomenti.Select(Function(A) """" & A & """"))) With {.UseShellExecute = False, .WorkingDirectory = CartellaTest}
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Info.EnvironmentVariables("LANG") = "it_IT.UTF-8"
        Using P As Process = Process.Start(Info)
            Assert.True(P.WaitForExit(180000), "FatEl " & String.Join(" ", Argomenti) & " did not end")
        End Using
    End Sub

    ''' <summary>One value read through the program's own SQL class.</summary>
    Public Shared Function Valore(Sql As String) As String
        Return Modulo_Generale.ConnDB.EseguiQuerySingoloRisultato(Sql)
    End Function

    ''' <summary>Raises a control's event as a user action would (e.g. "OnMouseClick", "OnValidating").</summary>
    Public Shared Sub Evento(Controllo As Control, Metodo As String, Argomenti As EventArgs)
        GetType(Control).GetMethod(Metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Controllo, {Argomenti})
    End Sub

    ''' <summary>Shows the main window once it has loaded, with the month threshold off: the sample invoices are from late 2026.</summary>
    Public Shared Function ApriFinestra() As Frm_Principale
        Dim F As New Frm_Principale
        F.Show()
        Attendi(3000)
        Evento(F.CmdSoglia, "OnClick", EventArgs.Empty)
        Return F
    End Function

    ''' <summary>Lets the forms handle their pending messages for a while.</summary>
    Public Shared Sub Attendi(Millisecondi As Integer)
        Dim Fine As Date = Now.AddMilliseconds(Millisecondi)
        Do While Now < Fine
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Adds the notices the form's overlay shows now (SfondoBloccato) to the list.</summary>
    Public Shared Sub LeggiAvvisi(F As Form, Avvisi As List(Of String))
        For Each Pannello As Control In F.Controls.Find("PB", True)
            For Each Etichetta As Control In Pannello.Controls
                If Not Avvisi.Contains(Etichetta.Text) Then Avvisi.Add(Etichetta.Text)
            Next
        Next
    End Sub

    ''' <summary>Waits until the form closes by itself and returns the notices it shows as it closes.</summary>
    Public Shared Function AttendiChiusura(F As Form, Millisecondi As Integer) As List(Of String)
        Dim Avvisi As New List(Of String), Chiusa As Boolean = False
        AddHandler F.FormClosing, Sub()
                                      LeggiAvvisi(F, Avvisi)
                                      Chiusa = True
                                  End Sub
        ' The form shows its notices inside its own timer handlers, so a timer reads them meanwhile.
        Dim Lettura As New Timer With {.Interval = 100}
        AddHandler Lettura.Tick, Sub() LeggiAvvisi(F, Avvisi)
        Lettura.Start()
        Dim Fine As Date = Now.AddMilliseconds(Millisecondi)
        Do While Now < Fine AndAlso Not Chiusa
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Lettura.Dispose()
        Return Avvisi
    End Function

    ''' <summary>The module state of a fresh start of the program, as Sub Main creates it.</summary>
    Public Shared Sub NuovoAvvio()
        Modulo_Generale.Debug = New Classe_LOG
        Modulo_Generale.ConnDB = New Classe_SQL
        Modulo_Generale.ConnWindistri = New Classe_SQL
        Modulo_Generale.IniFile = New Classe_INI
        Modulo_Generale.LeggiSQLConnString_Oliged()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit()
        For Each Cartella As String In {CartellaTest, Application.StartupPath}
            File.Delete(Path.Combine(Cartella, "Oliged.xml"))
        Next
    End Sub

End Class
