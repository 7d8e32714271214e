Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Frm_Principale
    Inherits System.Windows.Forms.Form

    'Dichiarazione di una variabile necessaria per la progettazione Windows Form.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GridFE2 As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' This timer also ticks on the UI thread. Any long work started from it blocks the form unless
    ''' it is handed to a BackgroundWorker.
    ''' </summary>
    Friend WithEvents TimerAutomatismi As System.Windows.Forms.Timer
    Friend WithEvents MenuFiltroPosta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelFiltriEmail As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents RbtFiltroEmail2 As System.Windows.Forms.RadioButton
    Friend WithEvents RbtFiltroEmail1 As System.Windows.Forms.RadioButton
    Friend WithEvents CmdOK4 As System.Windows.Forms.Button
    Friend WithEvents CmdAnnulla4 As System.Windows.Forms.Button
    Friend WithEvents DtpDa3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpA3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents MenuDocNoEsito As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintGrid As System.Windows.Forms.PrintDialog
    Friend WithEvents Sep3 As System.Windows.Forms.Panel
    Friend WithEvents CmdStampaSpedizione As System.Windows.Forms.Button
    Friend WithEvents Sep6 As System.Windows.Forms.Panel
    Friend WithEvents CmdStampaRicezione As System.Windows.Forms.Button
    ''' <summary>
    ''' PrintPage is raised once per page until the handler sets HasMorePages to False. Anything
    ''' that must carry over from one page to the next, such as the next row to draw, has to live in
    ''' a field, not in a local.
    ''' </summary>
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents PanelAllegati As System.Windows.Forms.Panel
    Friend WithEvents ChkInviaPDF As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInviaXML As System.Windows.Forms.CheckBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GLabel1 As gLabel.gLabel
    Friend WithEvents ChkNoSottocartelle As System.Windows.Forms.CheckBox
    Friend WithEvents Sep7 As System.Windows.Forms.Panel
    Friend WithEvents CmdInviaDocumenti2 As System.Windows.Forms.Button
    Friend WithEvents ChkDocumentiRicevuti As System.Windows.Forms.CheckBox
    Friend WithEvents ChkEsitiRicevuti As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' A DataView is a live filtered and sorted window on its DataTable. Rows added to or changed
    ''' in the table show through it, and setting RowFilter or Sort does not copy any rows.
    ''' </summary>
    Private GRows1 As DataView
    Private GRows2 As DataView
    Private GLogs1 As DataView
    Private GLogs2 As DataView
    Private MouseX As Integer
    Private MouseY As Integer
    Private LogFE As DataView
    Private HeaderFE As DataView
    Private DocumentiFE As DataView
    Private ClientiFE As DataView
    Private FornitoriFE As DataView
    Private SbloccoAutomatico As Integer
    Private CurrentCell As DataGridViewCell
    ''' <summary>
    ''' TabPage.Visible has no effect inside a TabControl. A page taken out of TabPages must be kept
    ''' in a list like this so it can be added back later.
    ''' </summary>
    Private HidePwTabPages As List(Of TabPage)
    Private HideConfTabPages As List(Of TabPage)
    ''' <summary>
    ''' The delegate handed to SetWindowsHookEx must stay referenced from this field for as long as
    ''' the hook is installed. If only a local variable held it, the garbage collector could free
    ''' it, and the next mouse message would call into a collected delegate and crash the process.
    ''' </summary>
    Private HookProcess As HookProcessCallBack
    ''' <summary>
    ''' This holds the handle returned by SetWindowsHookEx; zero means the hook was not installed.
    ''' The same value is what CallNextHookEx and UnhookWindowsHookEx expect as idHook.
    ''' </summary>
    Private HookMouse As Integer
    Private MouseButtonClick As Integer
    Private LeftMouseButton As Boolean
    Private IDSelezionati As List(Of Integer)
    Private GrdTmp As DataGridView
    Private CtlTmp As Control
    Private TbcTmp As TabControl
    Private LblTmp As Label
    Private DVTmp As DataView
    Private MWR As New MouseWheelRedirector

    ''' <summary>
    ''' This is the hook type passed to SetWindowsHookEx. WH_MOUSE sees mouse messages retrieved by
    ''' the hooked thread only, unlike the system-wide low-level mouse hook.
    ''' </summary>
    Private Const WH_MOUSE As Integer = 7
    ''' <summary>
    ''' These are the standard Windows button-down message ids: 513 = &amp;H201 (left), 516 =
    ''' &amp;H204 (right), 519 = &amp;H207 (middle) and 523 = &amp;H20B (X buttons). A WH_MOUSE hook
    ''' receives the message id in wParam. No button-up ids are declared here.
    ''' </summary>
    Private Const WM_LBUTTONDOWN As Integer = 513
    Private Const WM_RBUTTONDOWN As Integer = 516
    Private Const WM_MBUTTONDOWN As Integer = 519
    Private Const WM_XBUTTONDOWN As Integer = 523

    ''' <summary>
    ''' A thread-scoped hook needs the native OS thread id. Thread.ManagedThreadId is a different
    ''' number and would not match any OS thread, so the id is read straight from Kernel32.
    ''' </summary>
    <DllImport("Kernel32.dll", EntryPoint:="GetCurrentThreadId")>
    Public Shared Function GetCurrentThreadId() As Integer
    End Function

    ''' <summary>
    ''' The last argument, named wParam here, is the target thread id. When it is a thread of this
    ''' process, the hook covers only that thread, HookProc is called on that same thread, and
    ''' hInstance can be IntPtr.Zero. A return value of 0 means the hook could not be installed.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="SetWindowsHookEx", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function SetWindowsHookEx(ByVal idHook As Integer, ByVal HookProc As HookProcessCallBack, ByVal hInstance As IntPtr, ByVal wParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' A hook procedure must call this and return its result whenever nCode is negative. For other
    ''' codes, skipping the call swallows the message, so other hooks on the thread and the target
    ''' window never see the click.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="CallNextHookEx", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function CallNextHookEx(ByVal idHook As Integer, ByVal nCode As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' This must be called with the handle from SetWindowsHookEx before the form closes and while
    ''' the HookProcess delegate is still referenced. After it returns the callback is no longer
    ''' invoked. It returns False if the handle is not an installed hook.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="UnhookWindowsHookEx", CharSet:=CharSet.Auto, CallingConvention:=CallingConvention.StdCall)>
    Public Shared Function UnhookWindowsHookEx(ByVal idHook As Integer) As Boolean
    End Function
End Class
