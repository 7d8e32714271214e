' Stand-in for Windows Explorer (explorer.exe), which is not available here. FatEl starts it as
' explorer.exe /e, /select, "<file>" to show a document in its folder: this window lists the files
' of that folder with the given file selected, and prints the file's path on standard output.
Imports System.IO
Imports System.Windows.Forms

Module Explorer
    Sub Main(ByVal args As String())
        Dim Riga As String = String.Join(" ", args)
        Dim NomeFile As String = Riga.Substring(Riga.IndexOf("/select,") + 8).Trim.Trim(""""c).Replace("\", "/")
        Dim Cartella As String = Path.GetDirectoryName(NomeFile)
        Console.WriteLine(NomeFile)
        Dim Elenco As New ListBox With {.Dock = DockStyle.Fill}
        For Each Voce As String In Directory.GetFileSystemEntries(Cartella)
            Elenco.Items.Add(Path.GetFileName(Voce))
        Next
        Elenco.SelectedItem = Path.GetFileName(NomeFile)
        Dim Finestra As New Form With {.Text = Cartella, .Width = 600, .Height = 400}
        Finestra.Controls.Add(Elenco)
        Application.Run(Finestra)
    End Sub
End Module
