' Shows XML in one of two child controls: a web browser with the text, or a grid with one table of
' a DataSet inferred from it. Assigning DataFilePath or DataString loads at once, and ViewMode at
' that moment picks the branch, so set the mode first. A failed parse sets _GridViewModeReadError,
' which makes SetViewMode show the browser whatever mode was asked. File text bound for the
' browser goes through a BackgroundWorker that marshals it back to the UI thread.
Imports System.ComponentModel
Imports System.IO
Imports System.Text

Public Class XmlViewer

    Private _ViewMode As VIEW_MODE = VIEW_MODE.XML
    ''' <summary>
    ''' Set by a failed load and cleared at the start of every load; while true, SetViewMode always
    ''' shows the browser.
    ''' </summary>
    Private _GridViewModeReadError As Boolean = False
    Private _DataFilePath As String = String.Empty
    Private _DataString As String = String.Empty
    Private _DataSetTableIndex As Integer = 0
    ''' <summary>
    ''' Count from the last successful table-mode load, reset to 0 on failure and left untouched by
    ''' browser-mode loads; it gates SetDataSetTableIndex.
    ''' </summary>
    Private _DataTableCount As Integer = 0
    Private Const UTF8 As String = "<?xml version=""1.0"" encoding=""utf-8""?>"

    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.SetViewMode(VIEW_MODE.XML)
    End Sub

    Public Enum VIEW_MODE
        XML
        TABLE
    End Enum

    Public Property ViewMode As VIEW_MODE
        Get
            Return Me._ViewMode
        End Get
        Set(ByVal value As VIEW_MODE)
            Me._ViewMode = value
            ' Only switches visibility and never reloads, so data loaded under the other mode is
            ' not converted.
            Me.SetViewMode(value)
        End Set
    End Property

    Public Property DataFilePath As String
        Get
            Return Me._DataFilePath
        End Get
        Set(ByVal value As String)
            Me._DataFilePath = value
            Me.LoadDataFile()
        End Set
    End Property

    Public Property DataString As String
        Get
            Return Me._DataString
        End Get
        Set(ByVal value As String)
            Me._DataString = value
            ' Does not clear _DataFilePath, and SetDataSetTableIndex reloads from the path
            ' whenever one is set.
            Me.LoadDataFromString()
        End Set
    End Property

    Public Property DataSetTableIndex As Integer
        Get
            Return Me._DataSetTableIndex
        End Get
        Set(ByVal value As Integer)
            Me.SetDataSetTableIndex(value)
        End Set
    End Property

    ''' <summary>
    ''' Ritorna il numero di tabelle presenti se disponibile
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property DataTableCount As Integer
        Get
            Return Me._DataTableCount
        End Get
    End Property

    Private Sub SetViewMode(ByVal mode As VIEW_MODE)
        If Me._GridViewModeReadError Then
            mode = VIEW_MODE.XML
        End If

        Select Case mode
            Case VIEW_MODE.XML
                Me.webXmlView.Visible = True
                Me.grdTableView.Visible = False
            Case Else
                Me.webXmlView.Visible = False
                Me.grdTableView.Visible = True
        End Select
    End Sub

    Private Sub LoadDataFile()
        Me._GridViewModeReadError = False

        ' An empty or missing path clears the grid but leaves the browser content and
        ' _DataTableCount as they were.
        If Me._DataFilePath = String.Empty OrElse Not File.Exists(Me._DataFilePath) Then
            Me.grdTableView.DataSource = Nothing
            Return
        End If

        Try
            If Me._ViewMode = VIEW_MODE.TABLE Then
                ' Attiva il caricamento delle diverse tabelle
                Dim myData = New DataSet()
                myData.ReadXml(Me._DataFilePath, XmlReadMode.InferSchema)
                ' DataSetTableIndex survives between loads; if the new data has fewer tables,
                ' Tables.Item throws and the catch falls back to the browser.
                Me._DataTableCount = myData.Tables.Count

                ' Carica i dati 
                Me.grdTableView.DataSource = myData.Tables.Item(Me.DataSetTableIndex)
                Me.VerticalScroll.Maximum = Me._DataTableCount
            Else
                ' Carica il file con un thread
                ' non blocca il caricamento
                Me.bkwLoader.CancelAsync()
                ' CancelAsync only requests cancellation, so this waits for the running job;
                ' DoEvents keeps messages pumping, which the worker's Invoke needs to finish.
                While Me.bkwLoader.IsBusy
                    Application.DoEvents()
                End While
                ' The whole file is read synchronously here; the worker only receives the finished
                ' text.
                Me.bkwLoader.RunWorkerAsync(File.ReadAllText(Me._DataFilePath))
            End If
        Catch ex As Exception
            Me._GridViewModeReadError = True
            Me._DataTableCount = 0
            ' Any exception in either branch lands here, and the browser then opens the file path
            ' itself.
            Me.webXmlView.Navigate(Me._DataFilePath)
            Me.SetViewMode(VIEW_MODE.XML)
        End Try

    End Sub

    Private Sub LoadDataFromString()
        Me._GridViewModeReadError = False
        ' A whitespace-only string counts as empty.
        If Me._DataString.Trim() = "" Then
            Me.grdTableView.DataSource = Nothing
            Return
        End If

        Try
            If Me._ViewMode = VIEW_MODE.TABLE Then
                ' Attiva il caricamento delle diverse tabelle
                Dim myData As New DataSet
                Dim rig As New StringReader(Me._DataString)
                myData.ReadXml(rig, XmlReadMode.InferSchema)
                Me._DataTableCount = myData.Tables.Count

                ' Carica i dati 
                Me.grdTableView.DataSource = myData.Tables.Item(Me.DataSetTableIndex)
                Me.VerticalScroll.Maximum = Me._DataTableCount
            Else
                Dim stream As New MemoryStream()
                Dim data = System.Text.Encoding.UTF8.GetBytes(Me._DataString)
                stream.Write(data, 0, data.Length)
                ' Rewinding is needed because Write leaves the position at the end, and the
                ' browser would read nothing.
                stream.Position = 0
                webXmlView.DocumentStream = stream
            End If
        Catch
            Me._GridViewModeReadError = True
            Me._DataTableCount = 0
            Me.grdTableView.DataSource = Nothing
            Me.webXmlView.DocumentText = Me._DataString
            Me.SetViewMode(VIEW_MODE.XML)
        End Try

    End Sub

    Private Sub SetDataSetTableIndex(ByVal nTableIndex As Integer)
        ' An index is accepted only if it is below the count from the last table-mode load; with a
        ' count of 0 every index is ignored. A valid index reloads from the file path, or from
        ' DataString when there is none.
        If Me._DataTableCount > nTableIndex Then
            ' Example: with 3 tables, 2 is stored and reloaded while 3 changes nothing; -1 passes
            ' the test, then Tables.Item throws and the load falls back to the browser.
            Me._DataSetTableIndex = nTableIndex
            If Me._DataFilePath = String.Empty Then
                Me.LoadDataFromString()
            Else
                Me.LoadDataFile()
            End If
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    Private Sub Control_BkwRun(sender As Object, e As DoWorkEventArgs) Handles bkwLoader.DoWork
        ' Runs on the worker thread; without a window handle, Invoke cannot run, so the text is
        ' dropped.
        If Me.IsHandleCreated Then
            Try
                ' Invoke blocks the worker until the UI thread has set DocumentText.
                Me.Invoke(New MethodInvoker(Sub() Me.webXmlView.DocumentText = CStr(e.Argument)))
            Catch
                ' Nessuna gestione delle eccezioni
            End Try
        End If

    End Sub

    Private Sub Control_GotFocus(sender As Object, e As EventArgs) Handles webXmlView.GotFocus
        ' Raises this control's own focus events when the inner browser gains or loses focus.
        MyBase.OnGotFocus(e)
    End Sub

    Private Sub Control_LostFocus(sender As Object, e As EventArgs) Handles webXmlView.LostFocus
        MyBase.OnLostFocus(e)
    End Sub

    Private Sub grdTableView_GotFocus(sender As Object, e As EventArgs) Handles grdTableView.GotFocus
        ' Moves focus from the grid to the control itself.
        Me.Focus()
    End Sub
End Class
