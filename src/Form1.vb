Option Strict Off
Option Explicit On
Imports System
Imports System.Timers
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TrackBar_g4 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar_g3 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar_g2 As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar_g1 As System.Windows.Forms.TrackBar
    Friend WithEvents Label_f15 As System.Windows.Forms.Label
    Friend WithEvents Label_f14 As System.Windows.Forms.Label
    Friend WithEvents Label_f13 As System.Windows.Forms.Label
    Friend WithEvents Label_f12 As System.Windows.Forms.Label
    Friend WithEvents Label_f11 As System.Windows.Forms.Label
    Friend WithEvents Label_f10 As System.Windows.Forms.Label
    ''' <summary>
    ''' ToolStripProgressBar is a member of the status strip's item collection, not a separate
    ''' control on the form.
    ''' </summary>
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' The full type name is required here. System.Timers and System.Threading are both imported,
    ''' and each of them also defines a Timer. This is the Windows Forms timer, whose Tick event
    ''' runs on the UI thread, so its handler can touch controls directly.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Button_EQ_Page As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label_eepsum As System.Windows.Forms.Label

    ''' <summary>
    ''' Form-level state is shared by every handler. Booleans start False, numbers start zero, and
    ''' strings start Nothing until some code assigns them.
    ''' </summary>
    Private myDeviceDetected As Boolean
    Private myDevicePathName As String
    Private deviceNotificationHandle As IntPtr
    ''' <summary>
    ''' The three SafeFileHandle fields start as Nothing. When one is assigned, SafeHandle closes
    ''' the underlying operating system handle when it is disposed, or at the latest when it is
    ''' finalized.
    ''' </summary>
    Private hidHandle As SafeFileHandle
    ''' <summary>
    ''' These two fields are Friend, unlike the Private state around them, so other code in the same
    ''' assembly can read and set them.
    ''' </summary>
    Friend DeviceAttributes As M_Hid.HIDD_ATTRIBUTES
    Friend Capabilities As M_Hid.HIDP_CAPS
    Private hidUsage As String
    Private readHandle As SafeFileHandle
    Private exclusiveAccess As Boolean
    Private writeHandle As SafeFileHandle
    Private Sn_Number As String
    Private DEBUG_EN As Boolean
    Private Function_Key As Boolean
    Private Port_Err As Boolean
    Private Port_Ready As Boolean
    Private Receive_Success As Boolean
    Private Factory_Test As Boolean
    Private is_pass As Boolean
    Private pass_test As Boolean
    Private cks_link As Boolean
    Private sn_first_save As Boolean
    Private ReportInUdataNextPage As Boolean
    Private ReportInEqGainNextPage As Boolean
    Private ReportOutEqGainNextPage As Boolean
    Private Save_Data_Bank_N As Boolean
    Private ReportIndex As Byte
    Private ReportTemp As Byte
    Private SaveBank As Byte
    Private Real_Port As Integer
    ''' <summary>
    ''' VB array bounds are upper indices, so Port_Queue(9) holds ten integers at indices 0 through
    ''' 9.
    ''' </summary>
    Private Port_Queue(9) As Integer
    Private memory_index As Integer
    ''' <summary>
    ''' Udata(13) has 14 elements. Eq_Gain(30) and Eq_Gain_Backup(30) each have 31, so a copy
    ''' between the two maps index for index with nothing left over.
    ''' </summary>
    Private Udata(13) As Byte
    Private Eq_Gain(30) As Byte
    Private Eq_Gain_Backup(30) As Byte
    Private Reload_EQ_Data As Boolean
    ''' <summary>
    ''' This two-dimensional buffer has rows 0 to 4 and columns 0 to 44, which gives 5 × 45 = 225
    ''' bytes. A loop over either dimension must stop at the upper bound it includes, not one past
    ''' it.
    ''' </summary>
    Private Load_data_matrix(4, 44) As Byte
    Private Load_Status As Boolean
    Private dsp_status As Byte
    Private mute_status As Byte
    Private trg_status As Byte
    Private eq_page As Byte
    Private freq_head As Byte
    Private freq_tail As Byte
    Private checksum As String
    Private configdata As String
    Private eepsum As String
    Private headFreq As Integer
    Private tailFreq As Integer
    Private ReportInCounter As Integer
    Private ReportInSaveNextPage As Integer
    Private SaveDataLength As Integer
    Private SaveDataBank As Integer
    Private encode_string As String

    ''' <summary>
    ''' This blocks the calling thread for the whole wait. Called from a UI event or Timer1's Tick
    ''' handler, it also stops the form from repainting and handling input until it returns.
    ''' </summary>
    Public Declare Ansi Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' Any further setup belongs after this call, so that it runs only once InitializeComponent has
    ''' finished.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 替代 Dispose 以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees that MyBase.Dispose runs even if disposing the component
        ' container throws an exception.
        Try
            ' When disposing is False the call comes from the finalizer, and other managed objects
            ' must not be touched then. The check on components also covers the case where it was
            ' never assigned.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposal releases the window and its child controls. It must run on
            ' every path, which is why it sits in the Finally block.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
