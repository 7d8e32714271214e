' Holds the main form's per-instance state fields, a constructor that builds the designer controls
' first, and a Dispose override that releases the designer's component container before calling
' the base form's Dispose.
Imports FatturaElettronica
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Data.SqlClient
Imports System.Diagnostics.Eventing
Imports System.CodeDom
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports System.Text.RegularExpressions.Regex
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form

    Dim ShowPassword As Boolean = False
    Dim VisualizzaPanel1 As Boolean = False
    Dim VisualizzaPanel2 As Boolean = False
    Dim Filtro1 As String = ""
    Dim Filtro2 As String = ""
    Dim TabelleInCaricamento As Boolean = False
    Dim PrimaRiga As Integer = 0
    Dim RigaSelezionata As Integer = 0
    ''' <summary>
    ''' Begins at -1, while the other integer fields begin at 0.
    ''' </summary>
    Dim IndiceProtocollo As Integer = -1
    ''' <summary>
    ''' Starts True, unlike the other flags here, which all begin False.
    ''' </summary>
    Dim ProgrammaInApertura As Boolean = True
    Dim ProgrammaInChiusura As Boolean = False
    Dim CaricaListView As Boolean = False
    Dim ZoomPercPDF As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit dispose, not when disposing is False,
            ' and only if the container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
