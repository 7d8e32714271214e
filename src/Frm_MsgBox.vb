''' <summary>
''' Shows a custom message box modeled on MsgBox. The full constructor copies its arguments into
''' properties, picks an icon and background color from TipoIcona, shows and places the buttons for
''' Pulsanti, centers itself on FormPadre, then blocks in ShowDialog. Each button's Click handler
''' stores the matching DialogResult in _Risultato and closes the form, so callers read Risultato
''' once the constructor returns. TimerFocus, started just before ShowDialog, focuses the chosen
''' button after the form is running and, when AutoChiusura is positive, arms TimerChiusura, which
''' closes the form without recording a button result.
''' </summary>
Public Class Frm_MsgBox

    ''' <summary>
    ''' Button to focus once shown; stays Nothing when NumeroPulsanteFocus is 0 or higher than the
    ''' number of buttons the chosen layout assigns, so no button is explicitly focused.
    ''' </summary>
    Private _OggettoFocus As Button
    Private _Rectangle As Rectangle
    Public Property Descrizione As String = ""
    Public Property FormPadre As Control = Nothing
    ''' <summary>
    ''' Milliseconds before the form closes itself, used as the TimerChiusura interval; 0 or less
    ''' disables auto-closing.
    ''' </summary>
    Public Property AutoChiusura As Integer = 0
    Public Property TipoIcona As MsgBoxStyle = MsgBoxStyle.Information
    Public Property Pulsanti As MsgBoxStyle = MsgBoxStyle.OkOnly
    ''' <summary>
    ''' 1-based index into each layout's own order, e.g. for AbortRetryIgnore 1 is Retry (the center
    ''' button), 2 Abort, 3 Ignore.
    ''' </summary>
    Public Property NumeroPulsanteFocus As Byte = 0
    Public Property Titolo As String = ""

    ''' <summary>
    ''' Only a button click changes this from None, so auto-close, any other way of closing, or a
    ''' setup exception all leave None.
    ''' </summary>
    Private _Risultato As DialogResult

    Public ReadOnly Property Risultato As DialogResult
        Get
            Return _Risultato
        End Get
    End Property

    ''' <summary>
    ''' Designer-friendly constructor; unlike the full one it neither fills the labels nor shows the
    ''' form.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' AllPaintingInWmPaint and UserPaint are needed together with OptimizedDoubleBuffer for
        ' buffered painting to take effect.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' The form shows itself modally from inside this constructor, so New returns only after a
    ''' button or the timer closes it.
    ''' </summary>
    Public Sub New(ByVal Descrizione As String, ByVal FormPadre As Control, Optional ByVal AutoChiusura As Integer = 0, Optional ByVal TipoIcona As MsgBoxStyle = MsgBoxStyle.Information, Optional ByVal Pulsanti As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal NumeroPulsanteFocus As Byte = 0, Optional ByVal Titolo As String = "")

        ' This call is required by the designer.
        InitializeComponent()
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        ' Add any initialization after the InitializeComponent() call.
        Try
            Me.Descrizione = Descrizione
            Me.FormPadre = FormPadre
            Me.AutoChiusura = AutoChiusura
            Me.TipoIcona = TipoIcona
            Me.Pulsanti = Pulsanti
            Me.NumeroPulsanteFocus = NumeroPulsanteFocus
            Me.Titolo = Titolo

            ' The base height grows by a single font line whenever the text contains any line
            ' break, however many breaks there are.
            Me.Height = 200

            _Risultato = Windows.Forms.DialogResult.None

            LblDescrizione.Text = Descrizione.Trim
            LblTitolo.Text = Titolo.Trim
            ' The caption is blanked; the title appears in LblTitolo instead.
            Me.Text = " "
            If LblDescrizione.Text.IndexOf(Environment.NewLine) >= 0 Then
                Me.Height += LblDescrizione.Font.Height
            End If

            Application.DoEvents()
            PictureIcona.Location = New Point(10, 10)
            ' Any other TipoIcona value keeps the designer's image and background.
            If TipoIcona = MsgBoxStyle.Critical Then
                PictureIcona.Image = My.Resources.Msgbox_Critical
                Me.BackColor = Color.FromArgb(255, 245, 236)
            ElseIf TipoIcona = MsgBoxStyle.Information Then
                PictureIcona.Image = My.Resources.MsgBox_Info
                Me.BackColor = Color.FromArgb(233, 252, 254)
            ElseIf TipoIcona = MsgBoxStyle.Exclamation Then
                PictureIcona.Image = My.Resources.Msgbox_Attenzione
                Me.BackColor = Color.FromArgb(254, 254, 237)
            ElseIf TipoIcona = MsgBoxStyle.Question Then
                PictureIcona.Image = My.Resources.Msgbox_Domanda
                Me.BackColor = Color.FromArgb(233, 254, 233)
            End If

            ' Every button is hidden first so only the chosen layout's buttons end up visible; an
            ' unrecognized Pulsanti value leaves none visible.
            CmdOK.Visible = False
            CmdIgnora.Visible = False
            CmdInterrompi.Visible = False
            CmdRiprova.Visible = False
            CmdAnnulla.Visible = False
            CmdNO.Visible = False
            CmdSI.Visible = False

            If Pulsanti = MsgBoxStyle.OkOnly Then
                ' Division here is floating point and the assignment rounds, e.g. a 400-wide form
                ' and 80-wide button give Left = 200 - 40 = 160.
                CmdOK.Left = Me.Width / 2 - CmdOK.Width / 2
                CmdOK.Visible = True
                CmdOK.BringToFront()
                If NumeroPulsanteFocus = 1 Then _OggettoFocus = CmdOK
            ElseIf Pulsanti = MsgBoxStyle.AbortRetryIgnore Then
                ' Three-button layouts center the middle button and set the other two 5 pixels to
                ' either side of it.
                CmdRiprova.Left = Me.Width / 2 - CmdRiprova.Width / 2
                CmdRiprova.Visible = True
                CmdInterrompi.Left = CmdRiprova.Left - CmdInterrompi.Width - 5
                CmdInterrompi.Visible = True
                CmdIgnora.Left = CmdRiprova.Left + CmdRiprova.Width + 5
                CmdIgnora.Visible = True
                If NumeroPulsanteFocus = 1 Then _OggettoFocus = CmdRiprova
                If NumeroPulsanteFocus = 2 Then _OggettoFocus = CmdInterrompi
                If NumeroPulsanteFocus = 3 Then _OggettoFocus = CmdIgnora
            ElseIf Pulsanti = MsgBoxStyle.OkCancel Then
                ' Two-button layouts sit 3 pixels either side of the center line, e.g. 400-wide
                ' form, 80-wide buttons: OK spans 117 to 197, Cancel starts at 203.
                CmdOK.Left = Me.Width / 2 - CmdOK.Width - 3
                CmdOK.Visible = True
                CmdAnnulla.Left = Me.Width / 2 + 3
                CmdAnnulla.Visible = True
                If NumeroPulsanteFocus = 1 Then _OggettoFocus = CmdOK
                If NumeroPulsanteFocus = 2 Then _OggettoFocus = CmdAnnulla
            ElseIf Pulsanti = MsgBoxStyle.RetryCancel Then
                CmdRiprova.Left = Me.Width / 2 - CmdRiprova.Width - 3
                CmdRiprova.Visible = True
                CmdAnnulla.Left = Me.Width / 2 + 3
                CmdAnnulla.Visible = True
                If NumeroPulsanteFocus = 1 Then _OggettoFocus = CmdRiprova
                If NumeroPulsanteFocus = 2 Then _OggettoFocus = CmdAnnulla

            ElseIf Pulsanti = MsgBoxStyle.YesNo Then
                CmdSI.Left = Me.Width / 2 - CmdSI.Width - 3
                CmdSI.Visible = True
                CmdNO.Left = Me.Width / 2 + 3
                CmdNO.Visible = True
                If NumeroPulsanteFocus = 1 Then _OggettoFocus = CmdSI
                If NumeroPulsanteFocus = 2 Then _OggettoFocus = CmdNO

            ElseIf Pulsanti = MsgBoxStyle.YesNoCancel Then
                CmdSI.Left = Me.Width / 2 - CmdSI.Width / 2
                CmdSI.Visible = True
                ' No goes to the left of Yes and Cancel to the right, while focus numbering stays
                ' Yes, No, Cancel.
                CmdNO.Left = CmdSI.Left - CmdNO.Width - 5
                CmdNO.Visible = True
                CmdAnnulla.Left = CmdSI.Left + CmdSI.Width + 5
                CmdAnnulla.Visible = True
                If NumeroPulsanteFocus = 1 Then _OggettoFocus = CmdSI
                If NumeroPulsanteFocus = 2 Then _OggettoFocus = CmdNO
                If NumeroPulsanteFocus = 3 Then _OggettoFocus = CmdAnnulla

            End If

            LblTitolo.Left = 0
            LblTitolo.Width = Me.Width
            Application.DoEvents()

            Me.Parent = ParentForm
            ' Centering uses the parent's Left and Top, e.g. a parent at (100, 50) sized 800x600
            ' with a 400x200 box gives (300, 250).
            Me.Left = FormPadre.Left + (FormPadre.Width - Me.Width) / 2
            Me.Top = FormPadre.Top + (FormPadre.Height - Me.Height) / 2

        Catch ex As Exception
            ' A failure anywhere in setup still leads to ShowDialog, with whatever was configured
            ' before the exception.
            _Risultato = DialogResult.None
        End Try
        ' Starting the timer before ShowDialog means its tick is handled by the modal message
        ' loop, after the form is visible.
        TimerFocus.Start()
        Me.ShowDialog()
    End Sub

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles CmdOK.Click
        ' Each handler sets the result before Close, so it is in place when ShowDialog returns in
        ' the constructor.
        _Risultato = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CmdInterrompi_Click(sender As Object, e As EventArgs) Handles CmdInterrompi.Click
        _Risultato = DialogResult.Abort
        Me.Close()
    End Sub
    Private Sub CmdRiprova_Click(sender As Object, e As EventArgs) Handles CmdRiprova.Click
        _Risultato = DialogResult.Retry
        Me.Close()
    End Sub
    Private Sub CmdIgnora_Click(sender As Object, e As EventArgs) Handles CmdIgnora.Click
        _Risultato = DialogResult.Ignore
        Me.Close()
    End Sub
    Private Sub CmdAnnulla_Click(sender As Object, e As EventArgs) Handles CmdAnnulla.Click
        _Risultato = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub CmdSi_Click(sender As Object, e As EventArgs) Handles CmdSI.Click
        _Risultato = DialogResult.Yes
        Me.Close()
    End Sub
    Private Sub CmdNO_Click(sender As Object, e As EventArgs) Handles CmdNO.Click
        _Risultato = DialogResult.No
        Me.Close()
    End Sub

    Private Sub TimerFocus_Tick(sender As Object, e As EventArgs) Handles TimerFocus.Tick
        ' --------------------------------------------
        ' 01/05/2020
        ' avevo dei problemi sul pulsante da impostare con il FOCUS
        ' (sul buton CHECK rimaneva impostato un colore scuro fino a quando non si passava eon il mouse
        ' avevo risolto la situazione tramite una LABEL trasparente
        ' e ridando il Focus al - pulsante
        ' ho provato a sostituire questo meccanismo con un TIMER
        ' (prima del ShowDialog della MsbBox)
        ' e così ora funziona !
        ' ---------------------------------------------
        TimerFocus.Stop()
        ' The tick runs once because the timer stops itself first; focus goes to the chosen button
        ' only if one was picked.
        If _OggettoFocus IsNot Nothing Then
            _OggettoFocus.Focus()
        End If
        ' Auto-close time is counted from this first tick, not from construction.
        If AutoChiusura > 0 Then
            TimerChiusura.Interval = AutoChiusura
            TimerChiusura.Start()
        End If
        Me.Focus()


    End Sub

    Private Sub TimerChiusura_Tick(sender As Object, e As EventArgs) Handles TimerChiusura.Tick
        ' Closing here leaves _Risultato untouched, so an auto-closed box reports None.
        TimerChiusura.Stop()
        Me.Close()

    End Sub
End Class
