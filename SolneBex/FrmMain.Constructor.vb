' Constructs the main form and declares the delegate types it uses for client requests. The
' constructor first creates the log, parameter stores, file manager and server-connection form and
' clears the start and abort flags. It then sizes the monitor and trace arrays, builds the
' designer components and only then publishes the form through Instance. Child controls such as
' the diagnostic strip reach the shared monitor through that Instance value.
Imports IxdeDex
Imports IxdeDex.Common
Imports IxdeDex.SOLVETRO_ModBusServer
Imports IxdeDex.ClsFileMng
Imports IxdeDex.SOLVETROPackets
Imports IxdeDex.clsCommon
Imports System.Math
Imports System.Threading
Imports System.Deployment.Application
Imports System.Net.Sockets
Imports System.Drawing.Printing
Imports System.Runtime.CompilerServices
Imports System.IO.Ports

Imports LSignalGenerator

Imports clsOPLM
Imports Newtonsoft.Json
Imports System.Drawing.Drawing2D

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Logging and storage objects exist before InitializeComponent, so anything it triggers
        ' can use them.
        Logs = New ClsLogs("", -1, -1L)
        Store = New ClsStoreSet()
        FileMan = New ClsFileMng()
        _TcpStartReq = False
        frmServer = New FrmServerCon()
        FlagMainFlagAbort = False
        RecParAR = New ClsStoreSet()
        ' Empty until the board or the saved monitor list fills it. An upper bound of 0 gives
        ' TraceAR one element, not none.
        MonAR = New ClsHwCom.MonitorSubscription(-1) {}
        TraceAR = New ClsHwCom.Stc_TraceRow(0) {}
        InitializeComponent()
        ' Set last, so Instance never points at a form whose components are still unbuilt.
        Instance = Me
    End Sub

    ''' <summary>
    ''' Each delegate takes a sender and an event-argument object, and the argument type changes
    ''' with the kind of request.
    ''' </summary>
    Private Delegate Sub ClientsBoardParEEWrite_CallBack(sender As Object, e As SendEventArgsClsSrv)
    Public Delegate Sub ClientsCmd_DrvEnable_CallBack(sender As Object, e As SendEventArgsClsSrvCmd)
    Public Delegate Sub ClientsCmd_ForceRef_CallBack(sender As Object, e As SendEventArgsClsSrvCmd)
    Private Delegate Sub ClientsCommOpCl_CallBack(sender As Object, e As SendEventArgsClsSrvCmd)
    Private Delegate Sub ClientsParameterFileLoad_CallBack(sender As Object, e As SendEventArgsClsSrv)
    Private Delegate Sub ClientsParameterFileSave_CallBack(sender As Object, e As SendEventArgsClsSrv)
    Private Delegate Sub ClientsParameterPrint_CallBack(sender As Object, e As SendEventArgsClsSrv)
    Private Delegate Sub ClientsShowProgUpd_CallBack(sender As Object, e As SendEventArgsClsSrvPrm)
    Private Delegate Sub ClientsShowWindow_CallBack(sender As Object, e As System.EventArgs)
    Public Delegate Sub ClientsValueParamSearch_CallBack(sender As Object, e As SendEventArgsClsSrvPrm)
    Public Delegate Sub ClientsValueParamSet_CallBack(sender As Object, e As SendEventArgsClsSrvPrm)
    Public Delegate Sub ClientsValueParam_CallBack(sender As Object, e As SendEventArgsClsSrvPrm)
End Class
