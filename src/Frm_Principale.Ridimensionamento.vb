' Keeps the main form's layout usable while it is resized. The status bar's database label is
' stretched to fill the free width. Size limits and the logo's visibility are applied on every
' resize except while minimized. During a drag-resize, layout is suspended and SfondoBloccato is
' called with True, and ResizeEnd undoes both in reverse order, so the two handlers must stay
' paired.
Imports System.Data.OleDb
Imports gLabel
Imports System.Drawing.Printing

Imports Ionic.Zip


Imports FatturaElettronica
Imports System.Xml.Serialization

Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports CrittografiaFE
Imports FluentValidation.Results
Imports Spire.Pdf

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

#Region " Controlli e resize maschera "

    Private Sub StatusStrip_SizeChanged(sender As Object, e As EventArgs) Handles StatusStrip.SizeChanged
        ' Leaves 15 px beside the version label, e.g. strip 1000 and version 200 gives 785.
        StatusLabelDatabase.Width = StatusStrip.Width - (StatusLabelVersione.Width + 15)
    End Sub

    Private Sub Frm_Principale_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' A minimized form is skipped, so its small minimized size is never pushed up to the
        ' minimums.
        If Me.WindowState <> FormWindowState.Minimized Then
            If Me.Width < 1050 Then
                Me.Width = 1050
            End If
            ' A height below 500 is raised to 600, not to 500, e.g. 480 becomes 600.
            If Me.Height < 500 Then
                Me.Height = 600
            End If

            ' Se l'altezza è minore di 620 non mostra più il logo
            Me.Label9.Visible = IIf(Me.Height < 620, False, True)
        End If
    End Sub

    Private Sub Frm_Principale_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        SfondoBloccato(Me, True, 0, "Caricamento in corso ...")
        Me.SuspendLayout()
    End Sub
    Private Sub Frm_Principale_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' Passing True also runs the layout that was deferred while the drag was under way.
        Me.ResumeLayout(True)
        SfondoBloccato(Me, False, 0, "Caricamento in corso ...")
    End Sub

#End Region
End Class
