' Wraps the Ionic.Zip library to pack files into .zip archives and to unpack archives into the
' folder they sit in. The two Zip overloads build archives beside the source files, either one
' archive per file or one shared archive. The two UnZip overloads record the entry names in
' FilesInZip and pass extraction to ExtractEntries, which checks every entry's resolved path
' before it writes any file. Each public method logs through Modulo_Generale.Debug and turns any
' exception into a False result instead of throwing it.
Imports System.IO
Imports Ionic.Zip

Public Class Classe_ZIP

    Private Const ZipExtension As String = ".zip"
    ''' <summary>
    ''' Each UnZip call clears this list, then fills it with the entry names of every archive that
    ''' passes CheckZip, even when a filter extracts only some of them. Zip never touches it.
    ''' </summary>
    Public Property FilesInZip As List(Of String)

    Public Sub New()

        ' Created here so that UnZip can call Clear and AddRange without a null check.
        FilesInZip = New List(Of String)

    End Sub

    ''' <summary>
    '''     Crea uno zip partendo da un singolo file
    ''' </summary>
    ''' <param name="File"></param>
    ''' <param name="DeleteFileAfterZip"></param>
    ''' <returns></returns>
    Public Function Zip(File As String, Optional DeleteFileAfterZip As Boolean = False) As Boolean

        Modulo_Generale.Debug.LOG("Zip di un singolo file")

        Try
            Dim ext As String
            Dim NameZip As String

            Using oZip As New ZipFile()
                ' A path with no "." makes Substring(-1) throw, so the method returns False before
                ' any archive exists.
                ext = File.Substring(File.LastIndexOf("."))
                ' The archive goes next to the source, e.g. "C:\dati\report.pdf" gives
                ' "C:\dati\report.zip".
                NameZip = System.IO.Path.ChangeExtension(File, ZipExtension)

                Modulo_Generale.Debug.LOG("Compressione del file " & File & " nello zip " & NameZip)
                ' The empty directory argument stores the file at the archive root, without its
                ' folder path.
                oZip.AddFile(File, "")

                oZip.Save(NameZip)

                ' Deletion happens only after Save has returned, so a failed save keeps the source
                ' file.
                If (DeleteFileAfterZip) Then
                    Modulo_Generale.Debug.LOG("Cancellazione del file " & File & " compresso in precedenza")
                    System.IO.File.Delete(File)
                End If
            End Using

            Zip = True
        Catch ex As ZipException
            Modulo_Generale.Debug.LOG("Classe_ZIP: " & ex.Message)
            Zip = False
        Catch ex As Exception
            Modulo_Generale.Debug.LOG("Classe_ZIP: " & ex.Message)
            Zip = False
        End Try

    End Function

    ''' <summary>
    '''     Crea uno zip partendo da una lista di file. I file saranno compressi nel formato
    '''     di archiviazione indicato da ZipFileMode
    ''' </summary>
    ''' <param name="Files"></param>
    ''' <param name="ZipMode"></param>
    ''' <param name="Name"></param>
    ''' <param name="DeleteFileAfterZip"></param>
    ''' <returns></returns>
    Public Function Zip(Files As List(Of String), ZipMode As ZipFileMode, Optional Name As String = "", Optional DeleteFileAfterZip As Boolean = False) As Boolean

        Modulo_Generale.Debug.LOG("Zip di un elenco di file")

        Try
            Dim ext As String
            Dim NameZip As String

            ' AllFilesSeparate gives each file its own archive; any other mode puts all files into
            ' one archive.
            If (ZipMode = ZipFileMode.AllFilesSeparate) Then
                ' The first failure stops the loop, so archives made earlier remain and their
                ' sources may already be deleted.
                For Each File As String In Files
                    Using oZip As New ZipFile()
                        ext = File.Substring(File.LastIndexOf("."))
                        NameZip = System.IO.Path.ChangeExtension(File, ZipExtension)

                        Modulo_Generale.Debug.LOG("Compressione del file " & File & " nello zip " & NameZip)
                        oZip.AddFile(File, "")

                        oZip.Save(NameZip)

                        If (DeleteFileAfterZip) Then
                            Modulo_Generale.Debug.LOG("Cancellazione del file " & File & " compresso in precedenza")
                            IO.File.Delete(File)
                        End If
                    End Using
                Next
            Else
                Using oZip As New ZipFile()
                    ' An empty list makes Files(0) throw, and the method returns False.
                    ext = Files(0).Substring(Files(0).LastIndexOf("."))
                    ' "  archivio.zip " is trimmed, every ".zip" is removed, and ".zip" is
                    ' appended, giving "archivio.zip"; "report" gives "report.zip". An empty Name
                    ' reuses the first file's path with a .zip extension.
                    NameZip = CStr(IIf(Name = "", System.IO.Path.ChangeExtension(Files(0), ZipExtension), Name.Trim.Replace(ZipExtension, "") & ZipExtension))

                    Modulo_Generale.Debug.LOG("Compressione dei file nello zip " & NameZip)
                    oZip.AddFiles(Files, "")
                    oZip.Save(NameZip)

                    ' Sources are deleted only after the save; if one delete fails, the files
                    ' before it are already gone and the result is False.
                    If (DeleteFileAfterZip) Then
                        Modulo_Generale.Debug.LOG("Cancellazione dei file compressi in precedenza")
                        For Each File As String In Files
                            IO.File.Delete(File)
                        Next
                    End If
                End Using
            End If

            Zip = True
        Catch ex As ZipException
            Modulo_Generale.Debug.LOG("Classe_ZIP: " & ex.Message)
            Zip = False
        Catch ex As Exception
            Modulo_Generale.Debug.LOG("Classe_ZIP: " & ex.Message)
            Zip = False
        End Try
    End Function

    ''' <summary>
    '''     Estrae dei file da uno zip
    ''' </summary>
    ''' <param name="File"></param>
    ''' <param name="DeleteFileAfterUnZip"></param>
    ''' <param name="FilterByFileName"></param>
    ''' <returns></returns>
    Public Function UnZip(File As String, Optional DeleteFileAfterUnZip As Boolean = False, Optional FilterByFileName As String = "") As Boolean

        Modulo_Generale.Debug.LOG("UnZip di un singolo file")

        Try
            Me.FilesInZip.Clear()

            Using zip As New ZipFile(File)
                ' Keeps the folder part, e.g. "C:\in\pack.zip" gives "C:\in". A path with no "\"
                ' makes Substring throw, so the result is False.
                Dim Path As String = File.Substring(0, File.LastIndexOf("\"))

                ' If CheckZip fails, nothing is extracted or deleted, yet the method still returns
                ' True with FilesInZip empty.
                If (ZipFile.CheckZip(File)) Then
                    Me.FilesInZip.AddRange(zip.EntryFileNames)

                    If (FilterByFileName = "") Then
                        Modulo_Generale.Debug.LOG("Estrazione di tutti i documenti contenuti nel file " & File.Replace(Path & "\", ""))
                        ExtractEntries(zip.Entries, Path & "\")
                    Else
                        Modulo_Generale.Debug.LOG("Estrazione del documento " & FilterByFileName & " presente nel file " & File.Replace(Path & "\", ""))
                        ' FilterByFileName is passed as a DotNetZip selection expression, and the
                        ' empty string means no path restriction inside the archive.
                        ExtractEntries(zip.SelectEntries(FilterByFileName, ""), Path & "\")
                    End If

                    If (DeleteFileAfterUnZip) Then
                        Modulo_Generale.Debug.LOG("Cancellazione del file " & File)
                        ' Disposing first releases the handle on the archive, so the Delete that
                        ' follows can remove it.
                        zip.Dispose()
                        System.IO.File.Delete(File)
                    End If
                End If
            End Using

            UnZip = True
        Catch ex As ZipException
            Modulo_Generale.Debug.LOG("Classe_ZIP: " & ex.Message)
            UnZip = False
        Catch ex As Exception
            Modulo_Generale.Debug.LOG("Classe_ZIP: " & ex.Message)
            UnZip = False
        End Try
    End Function

    ''' <summary>
    '''     Estrae uno o più documenti da una lista di zip
    ''' </summary>
    ''' <param name="Files"></param>
    ''' <param name="DeleteFileAfterUnZip"></param>
    ''' <returns></returns>
    Public Function UnZip(Files As List(Of String), Optional DeleteFileAfterUnZip As Boolean = False) As Boolean

        Modulo_Generale.Debug.LOG("UnZip di un elenco di file")

        Try
            Me.FilesInZip.Clear()

            For Each objFile As String In Files
                Dim Path As String = objFile.Substring(0, objFile.LastIndexOf("\"))

                ' Files that fail CheckZip are skipped silently and are never deleted.
                If (ZipFile.CheckZip(objFile)) Then
                    Using zip As New ZipFile(objFile)
                        Me.FilesInZip.AddRange(zip.EntryFileNames)

                        Modulo_Generale.Debug.LOG("Estrazione dei documenti presenti nel file " & objFile.Replace(Path & "\", ""))
                        ExtractEntries(zip.Entries, Path & "\")
                    End Using

                    ' This runs after the Using block has closed the archive, so the file is free
                    ' to delete.
                    If (DeleteFileAfterUnZip) Then
                        Modulo_Generale.Debug.LOG("Cancellazione del file " & objFile)
                        System.IO.File.Delete(objFile)
                    End If
                End If
            Next

            UnZip = True
        Catch ex As ZipException
            Modulo_Generale.Debug.LOG("Classe_ZIP: " & ex.Message)
            UnZip = False
        Catch ex As Exception
            Modulo_Generale.Debug.LOG("Classe_ZIP: " & ex.Message)
            UnZip = False
        End Try
    End Function

    ''' <summary>
    ''' Works in two passes: every entry is validated before any is extracted, so one bad entry
    ''' aborts the whole extraction with no files written.
    ''' </summary>
    Private Shared Sub ExtractEntries(entries As IEnumerable(Of ZipEntry), folder As String)
        Dim baseFull As String = System.IO.Path.GetFullPath(folder)
        ' The trailing separator stops a sibling such as "C:\in2\x" from passing the prefix test
        ' for base "C:\in\".
        If Not baseFull.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) Then
            baseFull &= System.IO.Path.DirectorySeparatorChar
        End If

        ' Copying into a list makes both passes see the same entries.
        Dim list As New List(Of ZipEntry)(entries)
        For Each entry As ZipEntry In list
            ' GetFullPath resolves ".." segments, e.g. "..\x.txt" under "C:\in\" becomes
            ' "C:\x.txt" and fails the check. A rooted entry name replaces the base in Combine and
            ' fails too.
            Dim target As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseFull, entry.FileName))
            If Not target.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase) Then
                ' Thrown as a ZipException, which the calling UnZip catches and turns into False.
                Throw New ZipException("Percorso non valido nell'archivio: " & entry.FileName)
            End If
        Next

        For Each entry As ZipEntry In list
            ' Folders stored in the archive are recreated under baseFull, and existing files are
            ' overwritten without notice.
            entry.Extract(baseFull, ExtractExistingFileAction.OverwriteSilently)
        Next
    End Sub

End Class
