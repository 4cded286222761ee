<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The ANSI version is used. The caller must fill lpBuffer with enough characters first (for
    ''' example with Space) and pass that count in nsize. On success it returns nonzero, and nsize
    ''' then holds the name length plus the terminating null, so trim the string to nsize - 1.
    ''' </summary>
    Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nsize As Integer) As Integer

    'Define the Com port objects for communicating.
    Private myPort As Array

    'Declare a 1 dimention array for the dynamic labels.
    Private lblArray() As Label
    ''' <summary>
    ''' These arrays and the textbox arrays below have no bounds. They stay Nothing until a ReDim or
    ''' assignment, and indexing them before that raises a NullReferenceException.
    ''' </summary>
    Private lblFPGAArray() As Label
    Private lblGammaArray() As Label
    Private lblVGNArray() As Label

    'Declare a 1 dimention array for the dynamic textboxes.
    Private txtBoxArray() As TextBox
    Private txtBoxFPGAArray() As TextBox
    Private txtBoxGammaArray() As TextBox
    Private txtBoxVGNArray() As TextBox

    'Defining the Rx array.  This is an array of bytes that will
    'be read from the serial buffer for processing.

    Private RxArray(6) As Byte
    Private RxString As String
    Private ExpectedByteCount As Integer
    Private DUT As String
    Private DUTRegistersCount As Integer
    Private RegistersCount As Integer
    Private OKtoChangeMon As Boolean
    Private SerialTransmissionFlag As Boolean

    Private ScanDirection As Integer
    Private FlagFailCodeEntered As Boolean

    Private LotCheckFlag As Boolean = False
    Private lastcolor As Boolean
    Private DeviceSerialMode As String = "I"

    Private defaultFailcode As String = ""

    'FPGA file declaration and buffer
    Public FPGA(9) As String
    ''' <summary>
    ''' A VB bound is the top index, so this holds 131073 bytes, indices 0 through 131072.
    ''' </summary>
    Public mem(131072) As Byte
    Dim MEM_START As Long
    Dim MEM_END As Long

    'variable for a 100ms counter.
    Dim _100msCounter As Integer

    Private AccessingSerialPort As Boolean

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field below stays
    ''' Nothing until it does.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the component list
        ' throws.
        Try
            ' disposing is False when called from the finalizer, so managed components must not be
            ' touched then. components is Nothing when the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents EraseBtn As System.Windows.Forms.Button
    Friend WithEvents gbx0 As System.Windows.Forms.GroupBox
    Friend WithEvents FWverBtn As System.Windows.Forms.Button
    Friend WithEvents FWver As System.Windows.Forms.TextBox
    Friend WithEvents PanelVGN As System.Windows.Forms.Panel
    Friend WithEvents btnVGNRead As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label

End Class
