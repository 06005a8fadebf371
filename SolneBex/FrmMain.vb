' Declares the fields of the main window, a form class split into partial parts. These include
' helper objects for logs, stored settings, files and parameter recording, startup connection
' options, print paging state, and a shared reference to the form. The designer controls are
' declared WithEvents, so Handles clauses can bind to their events.
Imports IxdeDex
Imports IxdeDex.ClsCrcArray
Imports IxdeDex.ClsHwCom
Imports IxdeDex.ClsHwCom.Types_TCP
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Threading
Imports SolneBex.FrmServerCon
Imports IOLinkSignalGen
Imports clsMLMath

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private _TcpStartReq As Boolean

    ' -----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Not WithEvents, so no Handles clause can bind to events of these forms.
    ''' </summary>
    Public frmServer As FrmServerCon
    Public frmBoot As FrmBootUpdate

    Public Logs As ClsLogs
    Public Store As ClsStoreSet
    Public FileMan As ClsFileMng
    Public Logs_ParametersChanges As Cls_Recorder


    ''' <summary>
    ''' These are public, so code outside the form can set the startup flag and file path.
    ''' </summary>
    Public ConnectAndDownloadAtStartup As Boolean
    Public ConnectAndDownloadAtStartupFile As String


    Public Arg_Comm As String
    Public Arg_IPaddr As String

    ''' <summary>
    ''' Because this is typed Object, any value can be stored here, and code that reads it must
    ''' convert it to the expected type.
    ''' </summary>
    Public FlagMainFlagAbort As Object

    Public FormMainText As String

    ' ------------------------------------------------------------------------------------------------------------------------------------------------
    ' Variables for print
    Friend RecParAR As ClsStoreSet
    ''' <summary>
    ''' These arrays are declared without a size, so they stay Nothing until assigned, and code must
    ''' check for that or ReDim before indexing.
    ''' </summary>
    Private MonAR() As ClsHwCom.MonitorSubscription
    Private TraceAR() As ClsHwCom.Stc_TraceRow
    Private PageNum As Integer
    Private parCounter, parCounterRemainLines, parCounterCountLines As Integer
    ''' <summary>
    ''' The margins are Single, which is the coordinate type GDI+ drawing uses.
    ''' </summary>
    Private xMargin, yMargin As Single
    Private simplified As Boolean
    Private LastFocus_tab As TabPage


    ' ------------------------------------------------------------------------------------------------------------------------------------------------

    Private FormSignalGen As Form_IOLSignalGen
    ''' <summary>
    ''' This is a Shared field, so all FrmMain instances see one slot. It holds Nothing until
    ''' something assigns it, and each assignment replaces the previous reference.
    ''' </summary>
    Public Shared Instance As FrmMain

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch controls
    ''' directly.
    ''' </summary>
    Friend WithEvents Timer_OnTime_Start As System.Windows.Forms.Timer
    Friend WithEvents GroupBox_ValvCmd As GroupBox
    Friend WithEvents Button_Cmd_DrvEn As Button
    Friend WithEvents Button_Cmd_DrvDis As Button
    Friend WithEvents HelpProvider2 As HelpProvider
    Friend WithEvents Chb_Ctrl2 As CheckBox
    Friend WithEvents Chb_Ctrl1 As CheckBox
    Friend WithEvents Ctr_ForceValue1 As Ctr_ForceValue
    Friend WithEvents Btn_prodPage As Button
    Friend WithEvents Btn_Cmd_EEFormat As Button
    Friend WithEvents ConvBtnToolStrip As ToolStripButton
    Friend WithEvents Btn_HCmPage As Button
    Friend WithEvents Btn_EDMMPage As Button
    Friend WithEvents Btn_OBEsPage As Button
    Friend WithEvents TabCtrl_Pages As TabControl
    Friend WithEvents TabPg_Param As TabPage
    Friend WithEvents TabPg_EDM As TabPage
    Friend WithEvents TabPg_Obes As TabPage
    Friend WithEvents Ctl_Fnc_DSx1 As Ctl_Fnc_DSx
    Friend WithEvents Ctl_Fnc_EDM_M1 As Ctl_Fnc_EDM_M
    Friend WithEvents TabPg_Empty As TabPage
    Friend WithEvents PictureBox_TabPages As PictureBox
    Friend WithEvents GroupBox_PagesButton As GroupBox
    Friend WithEvents CrlParam_All As CrlParam
    Friend WithEvents TabPg_HC As TabPage
    Friend WithEvents Ctl_Fnc_HC1 As Ctl_Fnc_HC
    Friend WithEvents Grp_SaveReload As GroupBox
    Friend WithEvents TabPg_EDMJ As TabPage
    Friend WithEvents Ctl_Fnc_EDM_J1 As Ctl_Fnc_EDM_J
    Friend WithEvents Btn_EDMJPage As Button
    Friend WithEvents Btn_Cmd_FwUpdateST As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Chk_HideParamTab As CheckBox
    Friend WithEvents Button_IOLSignalGen As Button
    Friend WithEvents Button_BenchSetup As Button

End Class
