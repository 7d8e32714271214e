''' <summary>
''' Runs one SQL query, copies its whole result into an in-memory DataTable, and then lets the
''' caller step through the buffered rows. Call Esegui first, then call Read in a loop, reading
''' columns of the current row through the default Value indexers by name or by position. Call Close
''' at the end. The private ID field is the cursor that Read and Value share. Errors are stored in
''' ERRORE and logged rather than thrown.
''' </summary>
Public Class Classe_DataReader

    Private DT As DataTable

    Private ID As Long = 0
    Private Debug As Classe_LOG

    Public Property DataReader As SqlClient.SqlDataReader
    Public Property Count As Long = 0
    Public Property CountColonne As Long = 0
    Public Property NameColonne As String()
    Public Property HasRows As Boolean = True

    Public Property ERRORE As String = ""

    Public Sub New()

        Try

            Debug = New Classe_LOG()

            If Not IsNothing(DT) Then
                DT.Dispose()
            End If

            ID = -1
            Count = -1
            CountColonne = -1
            DataReader = Nothing
            HasRows = False


        Catch ex As Exception
            ERRORE = ex.Message

            Debug.LOG("ERRORE: Classe_DataReader (New) - " & ERRORE)
        End Try
    End Sub

    Public Function Esegui(SQL As String, CN As SqlClient.SqlConnection) As Boolean

        Dim CM As SqlClient.SqlCommand = Nothing
        Dim SqlDR As SqlClient.SqlDataReader = Nothing

        Try

            Esegui = False

            CM = New SqlClient.SqlCommand(SQL, CN)

            ' With CloseConnection, closing SqlDR below also closes CN, so the connection must be
            ' reopened before the next query.
            SqlDR = CM.ExecuteReader(CommandBehavior.CloseConnection)

            DataReader = SqlDR

            DT = New DataTable

            DT.Load(SqlDR)

            ' Placing the cursor before the first row means the first Read lands on row 0.
            ID = -1
            Count = DT.Rows.Count
            CountColonne = DT.Columns.Count

            ' An empty column set gives ReDim with -1, which is an empty array.
            ReDim NameColonne(CountColonne - 1)

            For s = 0 To DT.Columns.Count - 1
                NameColonne(s) = DT.Columns(s).ColumnName
            Next

            CM.Dispose()
            SqlDR.Close()
            SqlDR.Dispose()


            ' At this point this only tells whether the query returned rows; Read later overwrites
            ' it.
            HasRows = IIf(Count > 0, True, False)

            Return True
        Catch ex As Exception
            Esegui = False
            ERRORE = ex.Message

            If Not IsNothing(SqlDR) Then
                SqlDR.Close()
                SqlDR.Dispose()
            End If
            If Not IsNothing(CM) Then
                CM.Dispose()
            End If

            Debug.LOG("ERRORE: Classe_DataReader (Esegui) - " & ERRORE & " SQL = " & SQL)
        End Try

    End Function


    Public Function Read() As Boolean

        Try

            ID += 1

            ' Example: with Count = 3, Read returns True for ID 0, 1 and 2, then returns False at
            ' ID 3.
            If ID <= Count - 1 Then
                Read = True
                HasRows = True
            Else
                Read = False
                HasRows = False
            End If

        Catch ex As Exception
            Read = False
            ERRORE = ex.Message

            Debug.LOG("ERRORE: Classe_DataReader (Read) - " & ERRORE)
        End Try

    End Function


    Public Function Close() As Boolean


        Try


            If Not IsNothing(DT) Then
                DT.Dispose()
            End If

            ' After Close, Count = -1, so a later Read fails the test 0 <= -2 and returns False.
            ID = -1
            Count = -1
            CountColonne = -1

            HasRows = False

            Return True

        Catch ex As Exception
            Close = False
            ERRORE = ex.Message

            Debug.LOG("ERRORE: Classe_DataReader (Close) - " & ERRORE)
        End Try

    End Function

    Default Public ReadOnly Property Value(ByVal NomeColonna As String) As Object
        Get

            ' This uses the current ID unchecked, so it only works after a Read that returned
            ' True.
            Return DT.Rows(ID).Item(NomeColonna)

        End Get
    End Property

    Default Public ReadOnly Property Value(ByVal IDColonna As Integer) As Object
        Get

            Return DT.Rows(ID).Item(IDColonna)

        End Get
    End Property

End Class
