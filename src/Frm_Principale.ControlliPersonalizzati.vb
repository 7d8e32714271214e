' Nested helper types for the main form: WinForms controls that select their text on entry, shade
' themselves while hovered or focused and paint their own border and drop-down separator;
' DataGridView cells that draw a greyed or empty look when disabled; a message filter that sends
' mouse-wheel messages to the window under the pointer; and a mouse hook callback that hides a
' popup panel on a click outside it. MouseHookProc depends on form state: Me.Tag must hold the
' panel at index 0 and its toggle button at index 1 before the hook fires. It also writes
' MouseButtonClick and the VisualizzaPanel1/VisualizzaPanel2 flags. The remaining classes are data
' holders and string comparers used for sorting.
Imports System.IO
Imports FatturaElettronica
Imports MimeKit
Imports MailKit.Net.Smtp
Imports MailKit
Imports MailKit.Net.Imap
Imports MailKit.Search
Imports MimeKit.Text
Imports System.Security.Cryptography.X509Certificates
Imports System.Drawing
Imports Ionic.Zip
Imports FatturaElettronica.Ordinaria
Imports FatturaElettronica.Common
Imports System.Runtime.InteropServices
Imports System.Data.OleDb
Imports Spire.Pdf
Imports Spire.Pdf.Widget
Imports Spire.Pdf.Annotations
Imports gLabel
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports Spire.PdfViewer.Forms

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

#Region "Variables"

    ''' <summary>
    ''' Layout read from the hook's lParam through Marshal.PtrToStructure in MouseHookProc. A VB
    ''' structure is laid out sequentially, so the field order must stay as it is for PT to land on
    ''' the pointer coordinates.
    ''' </summary>
    Public Structure MouseHookStruct
        Public PT As Point
        Public Handle As Integer
        Public wHitTestCode As Integer
        Public DWExtraInfo As Integer
    End Structure

    ''' <summary>
    ''' Same shape as MouseHookProc (nCode, wParam, lParam returning Integer), so that method can be
    ''' wrapped in this delegate.
    ''' </summary>
    Public Delegate Function HookProcessCallBack(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer

    ''' <summary>
    ''' Each callback takes the target control, grid or view as its first argument, followed by the
    ''' value to apply, so one method can be handed any instance of the target type.
    ''' </summary>
    Private Delegate Sub SetControlEnableCallback(ByVal Ctl As Control, ByVal Enable As Boolean)
    Private Delegate Function GetTagCallback(ByVal Ctl As Control) As Object
    Private Delegate Function SelectedTabControlCallback(ByVal Ctl As Control) As TabPage
    Private Delegate Sub SetTextLabelCallback(ByVal Label As Label, ByVal Text As String)
    Private Delegate Sub SetRowsGridCallback(ByVal Grid As DataGridView, ByVal RowCount As Integer)
    Private Delegate Sub SetSelectRowGridCallback(ByVal Grid As DataGridView, ByVal FirstRow As Integer, ByVal SelRow As Integer)
    Private Delegate Sub SetRowFilterCallback(ByVal DV As DataView, ByVal RowFilter As String)

#End Region

#Region "Grid"

    ''' <summary>
    ''' Entering by keyboard selects everything at once. Entering by mouse selects everything on the
    ''' first button release, unless the user dragged a selection. Pastes into partly selected text
    ''' are spliced by hand in WndProc.
    ''' </summary>
    Public Class CustomTextBox                                                                       'Classe per il controllo delle TextBox. Seleziona il contenuto se preso il Focus e cancella la selezione con Mouse_Up, naviga in un TABcontrol in senso sequenziale
        Inherits TextBox
        ''' <summary>
        ''' True once the select-all on entry has happened. It stops later clicks from reselecting
        ''' everything, so the user can place the caret. OnLeave resets it.
        ''' </summary>
        Private AlreadyFocused As Boolean
        Private Const WM_PASTE As Integer = &H302

        ''' <summary>
        ''' Clearing the flag here makes the next entry select all again.
        ''' </summary>
        Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)                                 'deseleziona il controllo se perde il Focus (chiamao alla distruzione del controllo)
            MyBase.OnLeave(e)                                                                        'richiama il controllo precedente
            AlreadyFocused = False
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)                              'seleziona il controllo se ha il Focus se non è già stato premuto il mouse (SeleItaCtl.SelectAll())
            MyBase.OnGotFocus(e)
            ' A pressed mouse button means the focus came from a click. Selecting now would be
            ' undone by that click, so the selection is left to OnMouseUp. With no button down
            ' (Tab, code), select at once.
            If MouseButtons = 0 Then
                SelectAll()
                AlreadyFocused = True
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)            'deseleziona il controllo alla pressione del mouse (SeleItaCtl.SelectAll())
            MyBase.OnMouseUp(e)                                                                      'richiama il controllo precedente
            ' Runs only for the first release after a mouse entry, and only if the user did not
            ' drag a selection; a non-zero SelectionLength means one exists.
            If Not AlreadyFocused AndAlso Me.SelectionLength = 0 Then
                AlreadyFocused = True
                SelectAll()
            End If
        End Sub

        ''' <summary>
        ''' WM_PASTE is intercepted only when the box has text and the selection does not cover all
        ''' of it. All other messages, and pastes into an empty or fully selected box, go to the
        ''' default handler.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)                                          'modifica il comportamento del Paste      
            Dim SelStart As Integer = 0
            If m.Msg = WM_PASTE AndAlso Me.TextLength > 0 AndAlso Me.SelectionLength < Me.TextLength Then
                SelStart = Me.SelectionStart
                Dim SelEnd As Integer = Me.SelectionStart + Me.SelectionLength
                ' The selection is replaced by the clipboard text. For example, with "abcdef",
                ' SelectionStart 2 and SelectionLength 2: "ab" & "XY" & "ef" gives "abXYef", and
                ' the caret goes to 2 + 2 = 4, just after the pasted text.
                Me.Text = Me.Text.Substring(0, SelStart) & Clipboard.GetText(TextDataFormat.Text) & Me.Text.Substring(SelEnd)
                SelStart = SelStart + Clipboard.GetText(TextDataFormat.Text).Length
            Else
                MyBase.WndProc(m)                                                                    'richiama il controllo precedente
            End If
            ' SelectionStart is set after the paste is handled. It is 0 whenever the splice above
            ' was skipped, such as an empty box or fully selected text.
            If m.Msg = WM_PASTE Then Me.SelectionStart = SelStart
        End Sub

    End Class

    ''' <summary>
    ''' Light grey (235,235,235) while the pointer is over it or it has focus, white otherwise.
    ''' After each native paint, a grey frame and a line before the drop-down arrow are drawn on
    ''' top.
    ''' </summary>
    Public Class CustomComboBox                                                                      'Classe per il controllo delle ComboBox. Seleziona il contenuto se preso il Focus e cancella la selezione con Mouse_Up, naviga in un TABcontrol in senso sequenziale
        Inherits ComboBox

        Private InControl As Boolean = False
        ''' <summary>
        ''' Guards the focus handlers so the colour and selection work runs once per focus change,
        ''' not on every repeated focus message.
        ''' </summary>
        Private InFocus As Boolean
        Private Const WM_PAINT As Integer = &HF
        ''' <summary>
        ''' The system scroll-arrow width stands in for the drop-down button width when placing the
        ''' separator line in WndProc.
        ''' </summary>
        Private ReadOnly ButtonWidth As Integer = SystemInformation.HorizontalScrollBarArrowWidth


        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)                                     'Sfondo della ComboBox grigio chiaro al prendere il focus
            MyBase.OnGotFocus(e)
            ' Only the transition into focus changes colour and selection. A second OnGotFocus
            ' while InFocus is already True does nothing.
            If Not InFocus Then
                Me.BackColor = Color.FromArgb(235, 235, 235)
                SelectedText = Text
                SelectionStart = 0
                InFocus = True
            End If
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)                                     'Sfondo della ComboBox bianco al perdere il focus
            ' Losing focus always goes back to white, even if the pointer is still over the
            ' control. SelectionLength 0 removes the highlight.
            MyBase.OnLostFocus(e)                                                                     'se perde il focus deseleziona la combo
            If InFocus Then
                InFocus = False
                InControl = False
                Me.BackColor = Color.White
                SelectionLength = 0
            End If
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)                             'Ingresso Mouse
            MyBase.OnMouseEnter(e)
            InControl = True
            Me.BackColor = Color.FromArgb(235, 235, 235)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)                             'Uscita Mouse
            MyBase.OnMouseLeave(e)
            ' While focused, the grey stays when the pointer leaves. Only an unfocused combo
            ' returns to white.
            If Not InFocus Then                                                                       'non cambio il colore di sfondo se è in Focus
                InControl = False
                Me.BackColor = Color.White
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)             'Dopo il mouse_up esegue .SelectAll()
            MyBase.OnMouseUp(e)
            ' Selects all on a release only when InFocus is still False and nothing is selected.
            ' It then marks InFocus so later releases keep the user's caret position.
            If Not InFocus AndAlso Me.SelectionLength = 0 Then
                InFocus = True
                SelectAll()
            End If
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)                                           'Disegna una linea separatrice tra la casella di testo e i bottoni in fondo al Control
            ' The base paint must run first, otherwise the native drawing would cover the frame
            ' and separator drawn below.
            MyBase.WndProc(m)
            If m.Msg = WM_PAINT Then
                Using g As Graphics = Graphics.FromHwnd(Me.Handle)
                    Using lineaPen As New Pen(Color.DimGray)
                        g.DrawRectangle(lineaPen, 0, 0, Me.Width - 1, Me.Height - 1)
                        ' Vertical separator just left of the arrow area. For example, with Width
                        ' 120 and ButtonWidth 17, the line is at x = 102.
                        g.DrawLine(lineaPen, Me.Width - ButtonWidth - 1, 0, Me.Width - ButtonWidth - 1, Me.Height)

                    End Using
                End Using
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Fully owner-drawn date box. The field InfoData tracks which part of the text is active (0
    ''' day, 1 month, 2 year); arrow keys and the click position change it, and OnPaint highlights
    ''' that part while focused. The substrings in OnPaint assume a day/month/year text with
    ''' two-digit day and month at positions 0 and 3 and the year from position 6. WndProc then
    ''' draws the frame, the grey button area and the arrow over the result.
    ''' </summary>
    Public Class CustomDateTimePicker                                                                                                       'Maschera nelle date
        Inherits DateTimePicker

        ''' <summary>
        ''' Colour used by OnPaint for the background. The focus, mouse, key and enabled handlers
        ''' set it directly.
        ''' </summary>
        Private _BackColor As Color = Color.White
        Private InFocus As Boolean = False
        Private InControl As Boolean = False
        ''' <summary>
        ''' Index of the date part to highlight: 0 day, 1 month, 2 year, matching the Case branches
        ''' in OnPaint.
        ''' </summary>
        Private InfoData As Integer = 0

        Private Const WM_PAINT As Integer = &HF
        Private ReadOnly ButtonWidth As Integer = SystemInformation.HorizontalScrollBarArrowWidth

        Public Sub New()
            MyBase.New()
            ' UserPaint makes the control call OnPaint instead of drawing the native picker face,
            ' which is what lets the custom highlight show.
            SetStyle(ControlStyles.UserPaint, True)
        End Sub

        ''' <summary>
        ''' Only the private field is read and written, so assigning BackColor never reaches the
        ''' base control. OnPaint takes the colour from the field.
        ''' </summary>
        Public Overrides Property BackColor As Color
            Get
                Return _BackColor
            End Get
            Set(value As Color)
                _BackColor = value
            End Set
        End Property

        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)                                                                        'Click
            MyBase.OnClick(e)
            InControl = True                                                                            'I controlli devono trovarsi all'interno del controllo per ... (disegni, boolean ecc. Necessario perchè nel Paint si lavora
        End Sub                                                                                         'sulla CreateGraphics e InControl ecc.

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)                                                                            'Focus
            MyBase.OnGotFocus(e)
            InFocus = True
            InControl = True
            _BackColor = Color.FromArgb(235, 235, 235)
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)                                                                           'Lost Focus
            MyBase.OnLostFocus(e)
            InFocus = False
            InControl = False
            _BackColor = Color.White
        End Sub

        Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
            MyBase.OnEnabledChanged(e)
            If Me.Enabled Then
                _BackColor = Color.White
            Else
                _BackColor = Color.FromArgb(240, 240, 240)
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
            MyBase.OnKeyDown(e)
            Select Case e.KeyCode
                ' Moves between the three parts and wraps around. Left from 0 gives -1, which
                ' becomes 2; Right from 2 gives 3, which becomes 0.
                Case Keys.Left : InfoData -= 1 : InfoData = IIf(InfoData < 0, 2, InfoData)
                Case Keys.Right : InfoData += 1 : InfoData = IIf(InfoData > 2, 0, InfoData)
            End Select
            _BackColor = Color.FromArgb(235, 235, 235)
        End Sub

        Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)                                                           'Mouse Enter
            MyBase.OnMouseEnter(e)
            InControl = True
            _BackColor = Color.FromArgb(235, 235, 235)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)                                                           'Mouse Leave
            MyBase.OnMouseLeave(e)
            If Not InFocus Then
                InControl = False                                                                       'I controlli devono trovarsi all'interno del controllo per ... (disegni, boolean ecc. Necessario perchè nel Paint si lavora
                _BackColor = Color.White                                                                'sulla CreateGraphics e InControl ecc.
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)                                         'Mouse Down
            MyBase.OnMouseDown(e)
            ' Maps the click's x pixel to a part: below 20 is the day, 20 to 37 is the month, and
            ' 38 up to the start of the button area is the year. For example, with Width 100 and
            ' ButtonWidth 17, x = 50 gives 2, while x = 90 falls on the button and leaves InfoData
            ' as it was.
            If e.X < 20 Then                                                                            'Agginge alla variabile InfoData un valore correlato alla posizione X
                InfoData = 0
            ElseIf e.X >= 20 And e.X < 38 Then
                InfoData = 1
            ElseIf e.X >= 38 And e.X < Me.Width - ButtonWidth Then
                InfoData = 2
            End If
            _BackColor = Color.FromArgb(235, 235, 235)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)                                                                  'Paint
            ' Draws through CreateGraphics rather than e.Graphics, so it must be disposed in
            ' Finally.
            Dim mapGraphics As Graphics = Me.CreateGraphics
            Dim State As System.Windows.Forms.VisualStyles.ComboBoxState
            ' Fixed 17x16 button area at the right edge, drawn with ComboBoxRenderer after the
            ' text.
            Dim dropDownRect As New Rectangle(Me.ClientRectangle.Width - 17, 0, 17, 16)             'definisce l'area del pulsante drop-down
            Dim BrushFont As Brush                                                                  'Utilizzato per il colore del carattere
            Dim BrushBackColor As Brush                                                             'Utilizzato per il colore di ambientazione del carattere
            ' Day is characters 0-1, month is 3-4, and year is everything from 6. For example,
            ' "05/11/2023" gives "05", "11" and "2023".
            Dim TextDay As String = Text.Substring(0, 2)
            Dim TextMonth As String = Text.Substring(3, 2)
            Dim TextYear As String = Text.Substring(6)

            Try
                If Me.Enabled Then                                                                  'Definizione di default dei Brush
                    BrushFont = Brushes.Black
                    BrushBackColor = New SolidBrush(_BackColor)
                    State = System.Windows.Forms.VisualStyles.ComboBoxState.Normal
                Else
                    BrushFont = Brushes.Gray
                    BrushBackColor = New SolidBrush(_BackColor)
                    State = System.Windows.Forms.VisualStyles.ComboBoxState.Disabled
                End If
                BackColor = _BackColor
                ' Fills the whole client area first, so the earlier text and highlight do not show
                ' through the new drawing.
                mapGraphics.FillRectangle(BrushBackColor, 0, 0, Me.ClientRectangle.Width, Me.ClientRectangle.Height)            'Pulisco il precedente inserimento
                mapGraphics.DrawString(Me.Text, Me.Font, BrushFont, 0, 3)                                                       'Disegno la data letta in ciclo di Windows

                ' The highlight is drawn only when enabled and focused. Each branch fills a
                ' DodgerBlue box over one part and redraws just that part in white at the same x
                ' as in the full text (0, 17, 36).
                If Me.Enabled And InFocus Then
                    Select Case InfoData

                        Case 0                                                                                                      'Caso Giorno
                            mapGraphics.FillRectangle(Brushes.DodgerBlue, New Rectangle(2, 3, 15, 16))
                            mapGraphics.DrawString(TextDay, Me.Font, Brushes.White, 0, 3)

                        Case 1                                                                                                      'Caso Mese
                            mapGraphics.FillRectangle(Brushes.DodgerBlue, New Rectangle(19, 3, 15, 16))
                            mapGraphics.DrawString(TextMonth, Me.Font, Brushes.White, 17, 3)

                        Case 2                                                                                                      'Caso Anno
                            mapGraphics.FillRectangle(Brushes.DodgerBlue, New Rectangle(38, 3, 29, 16))
                            mapGraphics.DrawString(TextYear, Me.Font, Brushes.White, 36, 3)

                    End Select
                End If

                System.Windows.Forms.ComboBoxRenderer.DrawDropDownButton(mapGraphics, dropDownRect, State)                        'Disegna il pulsante drop-down

            Catch
            Finally
                mapGraphics.Dispose()                                                                                           'libera le risorse
                ' The check covers an exception thrown before the brush was created; the empty
                ' Catch means drawing errors are dropped and the next paint tries again.
                If BrushBackColor IsNot Nothing Then BrushBackColor.Dispose()
            End Try
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)                                                                         'Disegna una linea separatrice tra la casella di testo e i bottoni in fondo al CustomControl
            ' The base WndProc runs OnPaint for WM_PAINT under UserPaint. Everything drawn below
            ' therefore lands on top of OnPaint's output, including the grey fill over the button
            ' area.
            MyBase.WndProc(m)
            If m.Msg = WM_PAINT Then
                Using g As Graphics = Graphics.FromHwnd(Me.Handle)
                    Dim ColorePen As Color = IIf(Me.Enabled, Color.DimGray, Color.Gray)
                    Using lineaPen As New Pen(ColorePen)
                        g.DrawRectangle(lineaPen, 0, 0, Me.Width - 1, Me.Height - 1)
                        g.DrawLine(lineaPen, Me.Width - ButtonWidth - 1, 0, Me.Width - ButtonWidth - 1, Me.Height)
                        ' Greys the button strip inside the frame, one pixel in from the top,
                        ' bottom and right edges.
                        g.FillRectangle(Brushes.LightGray, New Rectangle(Me.Width - ButtonWidth, 1, ButtonWidth - 1, Me.Height - 2))
                        Dim lineaNeraPen As New Pen(ForeColor, 1.0F)
                        Dim ButtonPath As New System.Drawing.Drawing2D.GraphicsPath()
                        Dim CurvePoints(2) As PointF
                        Dim ColoreFrecciaBrush As Color = IIf(Me.Enabled, Color.FromArgb(20, 20, 20), Color.Gray)
                        Dim ColorFreccia As New SolidBrush(ColoreFrecciaBrush)

                        ' A small downward triangle about 4.5 px wide around the origin. The
                        ' transform below moves the origin to the centre of the button strip.
                        CurvePoints(0) = New PointF(-2, -1)
                        CurvePoints(1) = New PointF(2.5, -1)
                        CurvePoints(2) = New PointF(0, 1.5)
                        ButtonPath.AddLine(CurvePoints(0), CurvePoints(1))
                        ButtonPath.AddLine(CurvePoints(1), CurvePoints(2))
                        ButtonPath.CloseFigure()
                        ' Width - (Width - ButtonWidth) is just ButtonWidth, so x = Width -
                        ' ButtonWidth + (ButtonWidth - 1) / 2. For example, with Width 120 and
                        ' ButtonWidth 17, x = 103 + 8 = 111 and y = Height / 2.
                        g.TranslateTransform(Me.Width - ButtonWidth + (Me.Width - (Me.Width - ButtonWidth) - 1) / 2, Me.Height / 2)
                        g.RotateTransform(0)
                        g.FillPath(ColorFreccia, ButtonPath)
                        ' Reset so any later drawing on this Graphics uses untransformed
                        ' coordinates.
                        g.ResetTransform()
                        ColorFreccia.Dispose()
                        ButtonPath.Dispose()
                        lineaNeraPen.Dispose()
                    End Using
                End Using
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Row header cell that draws its value right-aligned in a font 2.4 points smaller. When
    ''' Enabled is False, it draws only the background and border, plus, if ShowDisabledText is set,
    ''' a disabled push button with grey text.
    ''' </summary>
    Private Class CustomRowHeaderCell                                                                                    'Classe relativa alla classe addetta al comportamento delle etichette del DataGridView
        Inherits DataGridViewRowHeaderCell

        Private _EnabledValue As Boolean
        Private _ShowDisabledText As Boolean

        Public Sub New()
            Me._EnabledValue = True
            Me._ShowDisabledText = False
        End Sub

        Public Overrides Function Clone() As Object
            ' The grid creates cells by cloning templates, so state added by this subclass is lost
            ' unless copied here; Enabled is carried over.
            Dim cel As CustomRowHeaderCell = CType(MyBase.Clone, CustomRowHeaderCell)
            cel.Enabled = Me.Enabled
            Return cel
        End Function

        Public Property Enabled As Boolean
            Get
                Return Me._EnabledValue
            End Get
            Set(value As Boolean)
                Me._EnabledValue = value
            End Set
        End Property

        Public Property ShowDisabledText As Boolean                                                                     'Elimina la visualizzazione dei caratteri inerenti al pulsante disabilitato
            Get
                Return Me._ShowDisabledText
            End Get
            Set(value As Boolean)
                Me._ShowDisabledText = value
            End Set
        End Property

        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)

            Dim adjustedBounds As System.Drawing.Rectangle
            advancedBorderStyle.Left = DataGridViewAdvancedCellBorderStyle.None
            adjustedBounds = cellBounds
            ' For example, a 9 pt header font gives a 6.6 pt font in the same family. It is
            ' disposed at the end of Paint.
            Dim newFont As New System.Drawing.Font(cellStyle.Font.FontFamily, CSng(cellStyle.Font.Size - 2.4))
            Dim sf As StringFormat = New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
            ' Two pixels off the right so the right-aligned text does not touch the cell edge.
            adjustedBounds.Width -= 2
            cellStyle.Font = newFont
            cellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            If Not Me._EnabledValue Then

                ' Each part is drawn only if the grid asked for it in paintParts, the same way the
                ' base cell does.
                If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
                    Dim cellBackground As New SolidBrush(cellStyle.BackColor)
                    graphics.FillRectangle(cellBackground, cellBounds)
                    cellBackground.Dispose()
                End If
                If (paintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border Then
                    PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
                End If

                ' The button rectangle is the cell minus its border widths, so the disabled button
                ' sits inside the border.
                Dim adjustedButtonBounds As System.Drawing.Rectangle = cellBounds
                Dim borderWidths As Rectangle = Me.BorderWidths(advancedBorderStyle)
                adjustedButtonBounds.X += borderWidths.X
                adjustedButtonBounds.Y += borderWidths.Y
                adjustedButtonBounds.Height -= borderWidths.Height
                adjustedButtonBounds.Width -= borderWidths.Width

                If Me._ShowDisabledText Then                                                                                                'pulsante disabilitato
                    ButtonRenderer.DrawButton(graphics, adjustedButtonBounds, Windows.Forms.VisualStyles.PushButtonState.Disabled)              'Disegna il testo
                    If TypeOf formattedValue Is String Then
                        graphics.DrawString(CStr(formattedValue), newFont, System.Drawing.SystemBrushes.GrayText, adjustedBounds, sf)
                    End If
                End If
            Else
                ' The base draws the background, border and selection state with empty values, so
                ' it draws no text. The value is then drawn below with the smaller font.
                MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, "", "", errorText, cellStyle, advancedBorderStyle, paintParts)
                ' Three more pixels off the right: in all, 5 less than the cell width. For
                ' example, a cell 41 px wide gives a text box 36 px wide.
                adjustedBounds.Width = adjustedBounds.Width - 3
                graphics.DrawString(CStr(formattedValue), newFont, System.Drawing.SystemBrushes.ControlText, adjustedBounds, sf)                   'Disegna il testo
            End If
            sf.Dispose()
            newFont.Dispose()
        End Sub

    End Class

    ''' <summary>
    ''' Image column whose template is DataGridViewDisableImageCell, so every row added to this
    ''' column gets a cell with an Enabled switch.
    ''' </summary>
    Private Class DataGridViewDisableImageColumn                                                        'Classe relativa alla classe addetta al comportamento degli HeaderCell del DataGridView
        Inherits DataGridViewImageColumn                                                                'Permette l'inserimento dentro di un controllo Datagridview   

        Public Sub New()
            ' CellTemplate is set through the base type, since this class adds no property of its
            ' own for it.
            CType(Me, DataGridViewImageColumn).CellTemplate = New DataGridViewDisableImageCell()
        End Sub
    End Class

    ''' <summary>
    ''' Image cell with an Enabled flag. When False, only the background (if requested) and the
    ''' border are painted, so the cell shows empty.
    ''' </summary>
    Private Class DataGridViewDisableImageCell                                                         'Classe relativa alla classe addetta al comportamento degli HeaderCell del DataGridView
        Inherits DataGridViewImageCell                                                                 'Permette l'inserimento dentro di una colonna Immagine

        Private EnabledValue As Boolean
        Public Property Enabled() As Boolean
            Get
                Return EnabledValue
            End Get
            Set(ByVal value As Boolean)
                EnabledValue = value
            End Set
        End Property

        Public Overrides Function Clone() As Object
            ' Clone all the base stuff and then the DataGridViewDisableImageCell portions
            Dim dataGridViewCell As DataGridViewDisableImageCell = CType(MyBase.Clone, DataGridViewDisableImageCell)
            ' Copies Enabled, since the grid builds cells by cloning and the base Clone only knows
            ' base state.
            dataGridViewCell.Enabled = Me.Enabled
            Return dataGridViewCell
        End Function

        Public Sub New()
            MyBase.New()
            ' New cells start enabled, so they paint like an ordinary image cell until Enabled is
            ' set to False.
            Me.EnabledValue = True
            EnabledValue = True
        End Sub

        Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal RowIndex As Integer, ByVal elementState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
            If Not EnabledValue Then
                If (paintParts And DataGridViewPaintParts.Background) = DataGridViewPaintParts.Background Then
                    Dim cellBackground As New SolidBrush(cellStyle.BackColor)
                    graphics.FillRectangle(cellBackground, cellBounds)
                    cellBackground.Dispose()
                End If
                ' The border is painted whether or not paintParts asks for it.
                Me.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
                Dim adjustedButtonBounds As Rectangle = cellBounds
                Dim borderWidths As Rectangle = Me.BorderWidths(advancedBorderStyle)
                adjustedButtonBounds.X += borderWidths.X
                adjustedButtonBounds.Y += borderWidths.Y
                adjustedButtonBounds.Height -= borderWidths.Height
                adjustedButtonBounds.Width -= borderWidths.Width
            Else
                MyBase.Paint(graphics, clipBounds, cellBounds, RowIndex, elementState, value, Nothing, errorText, cellStyle, advancedBorderStyle, paintParts)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Message filter that sends each WM_MOUSEWHEEL to the window under the pointer rather than the
    ''' focused one. It takes effect only once added with Application.AddMessageFilter.
    ''' </summary>
    Private Class MouseWheelRedirector                                                                  'Cattura l'evento MouseWheel al giusto livello evitando che questo si scateni al livello in cui è stato definito
        Inherits DataGridView                                                                           'e lo trasferisce al controllo attualmente in uso
        Implements IMessageFilter

        Private Const WM_MOUSEWHEEL As Integer = &H20A

        <DllImport("User32.dll")>
        Private Shared Function WindowFromPoint(pt As Point) As IntPtr
        End Function

        <DllImport("User32.dll")>
        Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
        End Function

        Friend Sub New()
        End Sub

        Friend Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg = WM_MOUSEWHEEL Then
                Try
                    ' LParam holds the screen position: x in the low 16 bits, y in the high 16
                    ' bits. Shifting left then right by 16 sign-extends x, so positions left of or
                    ' above the primary screen stay negative. For example, 0x00C8FFF6 gives x =
                    ' -10 and y = 200.
                    Dim hWnd As IntPtr = WindowFromPoint(New Point((m.LParam.ToInt32() << 16) >> 16, m.LParam.ToInt32() >> 16))
                    ' Forwards only to a different window that belongs to a control of this
                    ' application. Sending back to m.HWnd would loop the message through the
                    ' filter again.
                    If hWnd <> IntPtr.Zero AndAlso hWnd <> m.HWnd AndAlso Control.FromHandle(hWnd) IsNot Nothing Then
                        SendMessage(hWnd, m.Msg, m.WParam, m.LParam)
                        ' True marks the message as handled, so the original target never sees it.
                        Return True
                    End If
                Catch ex As Exception
                    ' Without user32 (e.g. under Mono) the wheel goes to the control under focus.
                End Try
            End If
            ' Messages other than the wheel, and wheel messages already aimed at the window under
            ' the pointer, are left to normal dispatch.
            Return False
        End Function
    End Class

#End Region

#Region "TabPage FiltriEmail"

    ''' <summary>
    ''' Mouse hook callback that closes the popup panel on a press outside it. Before the hook runs,
    ''' Me.Tag(0) must hold the panel and Me.Tag(1) the button that shows it. Moves, releases,
    ''' presses inside the panel and anything over the button are passed on to the next hook. A
    ''' press elsewhere sets a flag by panel name, hides the panel and stops the hook. Any exception
    ''' returns 0.
    ''' </summary>
    Private Function MouseHookProc(ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
        Dim MyMouse As New MouseHookStruct
        Dim Mpoint As System.Drawing.Point
        Dim PanelShow As Panel = CType(Me.Tag(0), Panel)
        Dim ButtonShow As Button = CType(Me.Tag(1), Button)
        Try
            ' A negative nCode must be passed straight to CallNextHookEx without processing, as
            ' the Windows hook rules require.
            If nCode < 0 Then Return CallNextHookEx(HookMouse, nCode, wParam, lParam)
            MouseButtonClick = 0
            ' Set to 1 for any button press (left, right, middle or X button) and 0 for every
            ' other mouse message, such as moves or releases.
            If (wParam = WM_LBUTTONDOWN) Or (wParam = WM_RBUTTONDOWN) Or (wParam = WM_MBUTTONDOWN) Or (wParam = WM_XBUTTONDOWN) Then MouseButtonClick = 1
            MyMouse = Marshal.PtrToStructure(lParam, MyMouse.GetType)
            ' With the panel already hidden, nothing is left to close. The hook returns 0 here
            ' without calling the next hook.
            If Not PanelShow.Visible Then Return 0
            Dim PanelRect As System.Drawing.Rectangle = PanelShow.RectangleToScreen(New System.Drawing.Rectangle(System.Drawing.Point.Empty, PanelShow.ClientSize))
            Dim ButtonRect As System.Drawing.Rectangle = ButtonShow.RectangleToScreen(New System.Drawing.Rectangle(System.Drawing.Point.Empty, ButtonShow.ClientSize))
            Mpoint = MyMouse.PT
            ' Pass on when: the message is not a press; or it is a press whose point lies inside
            ' the panel's screen rectangle (edges included); or the point lies over the button,
            ' for any message. This leaves a press on the button to the button itself instead of
            ' closing the panel here.
            If ((MouseButtonClick = 0) OrElse ((MouseButtonClick = 1) AndAlso (Mpoint.X >= PanelRect.X And Mpoint.X <= PanelRect.X + PanelRect.Width And Mpoint.Y >= PanelRect.Y And Mpoint.Y <= PanelRect.Y + PanelRect.Height))) _
            Or (Mpoint.X >= ButtonRect.X And Mpoint.X <= ButtonRect.X + ButtonRect.Width And Mpoint.Y >= ButtonRect.Y And Mpoint.Y <= ButtonRect.Y + ButtonRect.Height) Then Return CallNextHookEx(HookMouse, nCode, wParam, lParam)
            ' The panel's name decides which flag is raised: either filter panel sets
            ' VisualizzaPanel1 and either legend panel sets VisualizzaPanel2.
            If PanelShow.Name = PanelFiltri1.Name Or PanelShow.Name = PanelFiltri2.Name Then VisualizzaPanel1 = True
            If PanelShow.Name = PanelLegenda1.Name Or PanelShow.Name = PanelLegenda2.Name Then VisualizzaPanel2 = True
            PanelShow.Visible = False
            StopMouseHookProc()
            Return 0
        Catch : Return 0
        End Try
    End Function

#End Region

#Region "AllegatoEmail"

    ''' <summary>
    ''' Holds one attachment entry: the file name, an array of FileInfo, and the attachment object.
    ''' FileExists is set by neither constructor, so it starts False.
    ''' </summary>
    Private Class AttacchedFile
        Public Property File As String                                                                  'Nome File allegato
        Public Property FileInfo As FileInfo()                                                          'Informazioni sul File
        Public Property Attachment As Mail.Attachment                                                   'Allegato da visualizzare
        Public Property FileExists As Boolean                                                           'Verifica se viene aggiunto e successivamente modificata la sua definizione eliminiamolo in conclusione

        Sub New()
        End Sub

        Sub New(ByVal File As String, ByVal FileInfo As FileInfo(), ByVal Attachment As Mail.Attachment)
            Me.File = File : Me.FileInfo = FileInfo : Me.Attachment = Attachment
        End Sub
    End Class

#End Region

#Region "CustomItemList"

    ''' <summary>
    ''' Display text with an integer value and two extra tags. Tag1 and Tag2 default to an empty
    ''' string and 0 when left out.
    ''' </summary>
    Private Class ItemList
        Public Property Text As String
        Public Property Value As Integer

        Public Property Tag1 As String                                                                              'Descrizione Tipo o Descrizione Categoria a seconda del caso
        Public Property Tag2 As Integer

        Public Sub New(ByVal Text As String, ByVal Value As Integer, Optional ByVal Tag1 As String = "", Optional Tag2 As Integer = 0)
            Me.Text = Text : Me.Value = Value : Me.Tag1 = Tag1 : Me.Tag2 = Tag2
        End Sub
    End Class

#End Region

#Region "Gestione MailKit"

    ''' <summary>
    ''' Orders numeric strings by value, not by character, so "9" comes before "10", while an
    ''' ordinal compare would put "10" first. Every string must parse with Integer.Parse, or the
    ''' compare throws a FormatException.
    ''' </summary>
    Private Class StringCompare                                                          'Classe utile nella gestioe degli allegati
        Implements IComparer(Of String)
        Public Function Compare(ByVal x As String, ByVal y As String) As Integer Implements IComparer(Of String).Compare
            If Integer.Parse(x) < Integer.Parse(y) Then
                Return -1
            ElseIf Integer.Parse(x) > Integer.Parse(y) Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

    ''' <summary>
    ''' Orders string arrays by their first element in descending order, since y is compared to x.
    ''' For example, x(0) = "A" and y(0) = "B" gives "B".CompareTo("A") = 1, so x sorts after y.
    ''' Each array needs at least one element, and y(0) must not be Nothing.
    ''' </summary>
    Private Class ListStringCompare                                                                       'Classe utile nell'Ordinamento dei dati
        Implements IComparer(Of String())
        Public Function Compare(ByVal x As String(), ByVal y As String()) As Integer Implements IComparer(Of String()).Compare
            Return y(0).CompareTo(x(0))
        End Function
    End Class

#End Region

End Class
