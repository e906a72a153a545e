' Declares the shared state of the main window. It holds the DC, IP and SP job schedules, one
' measureTask per kind, a UDP client with a listener thread, a folder watcher, and a native
' SendMessage import used with the scroll constants. Other partial parts of the class use this
' state.
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Math
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading
Imports System.Windows.Forms.LinkLabel
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Mainform : Inherits Form
    Public mergedJST As New List(Of Tuple(Of Date, Integer, String))
    Public CurrentJobIndex As Integer
    Private shouldPause As Boolean
    Private testELADC As Boolean
    Private measureOnce As Boolean

    Public Event NewLogMsg As NewLogMsgEventHandler

#Region "Properties"
    Private DCJobs As JobSchedule
    Private IPJobs As JobSchedule
    Private SPJobs As JobSchedule
    Private Jobs As JobSchedule       '仮
#End Region

    ''' <summary>
    ''' Default settings with two loopback address/port pairs, 5001 and 5000, until replaced.
    ''' </summary>
    Public _basicsetting As New BasicSetting("127.0.0.1", 5001, "127.0.0.1", 5000)
    Public curDatafile, curJson As String
    Public Dirstruct As DirStructure
    Public preDatafile As String
    Public SB As switchBox
    Public SPwatcher As FileSystemWatcher
    ''' <summary>
    ''' Win32 scroll codes: WM_VSCROLL (277 is 0x115) with SB_LINEUP 0 asks a window to scroll up
    ''' one line when passed through SendMessage.
    ''' </summary>
    Private Const SB_LINEUP As Integer = 0
    Private Const WM_VSCROLL As Integer = 277
    Private bDict As New Dictionary(Of String, Control)
    Private CM As colorMap
    Private cP As New commonParam
    ''' <summary>
    ''' Each measureTask is built with its kind label, so DCwork, IPwork and SPwork carry "DC", "IP"
    ''' and "SP".
    ''' </summary>
    Private DCwork As New measureTask("DC")
    Private FormOpened As Boolean
    Private incVal As Integer
    Private IPwork As New measureTask("IP")
    Private SubJobs As New SubJobList
    Private SubJobs_TestEl As SubJobList
    Private fnjson As String
    Private previouslySelectedItem As Object
    Private selectedJoblistIndex As Integer
#Region "Properties"
    Public AppStartTime As DateTime
    Private NotFirstShow As Boolean
    Private sbT As DataTable
    Private SBgroup() As Integer
    Private SentMsg() As Byte
    Private SPwork As New measureTask("SP")
    Private taskDict As New Dictionary(Of String, measureTask)
    Private thisLock As New Object
    Private thListener As Thread
    Private thListenerStatus As Boolean
    Private udpClient As UdpClient
    Public ViewTS As TimeSeriesView
#End Region

    Public LogFile As String
    Private write_d60 As Boolean
    Private rSyncTimeDC As Integer
    Private rSyncTimeIP As Integer
    Private WaitUntilJobDone As Boolean
    Private MultiJobDone As Boolean
    Private elapsedSeconds As Integer

    ''' <summary>
    ''' The empty Shared body is bound by the runtime to user32's SendMessage; CharSet.Auto selects
    ''' the Unicode entry point on Windows NT systems.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto)>
    Private Shared Function SendMessage(hWnd As IntPtr, wMsg As Integer, wParam As Integer, lParam As Integer) As IntPtr
    End Function

#Region "Windows Form Designer generated code"

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to this button's events through Handles clauses.
    ''' </summary>
    Friend WithEvents Btn_testADC As Button
#End Region
End Class
