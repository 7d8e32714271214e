' Reads and writes settings in an INI file kept in the application's startup folder, through the
' Windows profile-string API. CheckIniExists, IniRead and IniWrite each build the same path from
' Application.StartupPath and the FileINI constant. Failures are stored in ERRORE and logged
' rather than passed to the caller: IniRead then returns an empty string and IniWrite returns
' False. With RaiseError set, an exception is thrown only to pick a clearer message, and the
' method's own handler catches it.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class Classe_INI
    Private Debug As Classe_LOG

    ''' <summary>
    ''' The leading backslash is needed because the name is appended directly to
    ''' Application.StartupPath.
    ''' </summary>
    Private Const FileINI As String = "\FatEl.ini"

    <DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileStringW", CharSet:=CharSet.Auto, SetLastError:=True)>
    Shared Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function

    <DllImport("kernel32.dll", EntryPoint:="WritePrivateProfileStringW", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    End Function

    Public Property ERRORE As String

    Public Sub New()
        Debug = New Classe_LOG()
    End Sub

    Public Function CheckIniExists() As Boolean

        Dim filepath = Application.StartupPath & FileINI

        CheckIniExists = File.Exists(filepath)

    End Function

    Public Function IniRead(Section As String,
                            Key As String,
                            Optional lpDefault As String = "",
                            Optional ByVal RaiseError As Boolean = False) As String

        ' The API fills this preallocated buffer and returns how many characters it copied, so a
        ' value too long for 255 characters comes back truncated.
        Dim sb As New String(" "c, 255)
        Dim n As Integer
        Dim msgErr As String

        Dim filespec As String = Application.StartupPath & FileINI

        Try

            ' When the key is absent, lpDefault is copied into the buffer, and n counts its
            ' characters.
            n = GetPrivateProfileString(Section, Key, lpDefault, sb, sb.Length, filespec)

            ' n is 0 when nothing was copied, for example a missing key with an empty default, or
            ' an empty value.
            If n = 0 Then
                If RaiseError Then
                    ' With RaiseError, a missing file and a bad section or key get different
                    ' messages.
                    If File.Exists(filespec) = False Then
                        msgErr = "Impossibile aprire il file INI " & filespec
                    Else
                        msgErr = "La sezione o la chiave sono errate oppure " &
                            "l’accesso al file non è consentito"
                    End If

                    Throw New Exception(msgErr)
                End If
            End If

            ' Example: a stored value ABC gives n = 3, so only the first three characters are
            ' returned and the padding spaces are dropped.
            Return sb.Substring(0, n)


        Catch ex As Exception
            ERRORE = ex.Message
            Debug.LOG("ERRORE IniRead - (" & Section & "-" & Key & "-" & lpDefault & ") - " & ERRORE)
            ' Any failure returns an empty string here, even when lpDefault was supplied.
            Return ""

        End Try


    End Function


    Friend Function IniWrite(Section As String,
                             Key As String,
                             Value As String,
                             Optional RaiseError As Boolean = False) As Boolean

        Dim msgErr As String
        Dim filespec As String = Application.StartupPath & FileINI


        Try

            Dim n As Integer = WritePrivateProfileString(Section, Key, Value, filespec)

            ' A zero result from the API means the write failed; without RaiseError the method
            ' just returns False below.
            If (n = 0 And RaiseError) Then
                If File.Exists(filespec) = False Then
                    msgErr = "Impossibile aprire il file INI " & filespec
                Else
                    msgErr = "Accesso al file non consentito"
                End If

                Throw New Exception(msgErr)

            End If

            Return IIf(n = 0, False, True)

        Catch ex As Exception
            ERRORE = ex.Message
            Debug.LOG("ERRORE IniWrite(" & Section & "-" & Key & "-" & Value & ") - " & ERRORE)
            Return False

        End Try
    End Function
End Class
