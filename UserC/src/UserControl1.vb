' Declares the state of a Windows Forms user control as a designer-marked partial class: its child
' controls, connection and measurement fields, and six public events. No methods are declared
' here, so any behaviour comes from the rest of the class. Importing System.Math lets that code
' call Math members such as Abs or Round without qualification.
Imports System.Threading
Imports System.Net
Imports System.Math
Imports System.Net.NetworkInformation

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods elsewhere in the class use Handles clauses on these controls.
    ''' Assigning a new control to one of these fields detaches those handlers from the old control
    ''' and attaches them to the new one.
    ''' </summary>
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents ModuleNumberLabel As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents pnlCover As System.Windows.Forms.Panel
    Friend WithEvents AlarmCombo3 As System.Windows.Forms.ComboBox
    Friend WithEvents AlarmCombo2 As System.Windows.Forms.ComboBox
    Friend WithEvents AlarmCombo1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblOR_AND As System.Windows.Forms.Label
    Friend WithEvents pnlAlarmIndi As System.Windows.Forms.Panel
    Friend WithEvents lblAlarm As System.Windows.Forms.Label
    ''' <summary>
    ''' Because this is a Windows Forms Timer, its Tick handler runs on the UI thread. That handler
    ''' can touch the controls above directly, without Invoke.
    ''' </summary>
    Friend WithEvents tmrMiganie As System.Windows.Forms.Timer
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents cboR1Mode As System.Windows.Forms.ComboBox
    Friend WithEvents cboR2Mode As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblTrig1_2 As System.Windows.Forms.Label
    Friend WithEvents lblTrig1_1 As System.Windows.Forms.Label
    Friend WithEvents lblSrcVar1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSrcVar2 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lblUnit1_2 As System.Windows.Forms.Label
    Friend WithEvents lblUnit1_1 As System.Windows.Forms.Label
    Friend WithEvents lblUnit2_2 As System.Windows.Forms.Label
    Friend WithEvents lblUnit2_1 As System.Windows.Forms.Label
    Friend WithEvents lblTrig2_2 As System.Windows.Forms.Label
    Friend WithEvents lblTrig2_1 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents chkLEDonly As System.Windows.Forms.CheckBox
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Boolean fields start as False until some other code sets them.
    ''' </summary>
    Private bolNotBroadcast As Boolean
    Private bolBrakCPU As Boolean


    ''' <summary>
    ''' The trigger levels start at 0.0. They are Doubles, whereas the relay fields further down are
    ''' Integers, so moving a value from one to the other needs an explicit conversion.
    ''' </summary>
    Dim R1TriggerLevel1 As Double
    Dim R1TriggerLevel2 As Double
    Dim R2TriggerLevel1 As Double
    Dim R2TriggerLevel2 As Double

    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private keyword used on
    ''' neighbouring lines.
    ''' </summary>
    Dim Firmware As Integer

    Dim intBlock As Integer
    Dim bolPrzyszlyDane As Boolean

    Private Relay1Hi2lo As Integer
    Private Relay1Lo2Hi As Integer
    Private Relay2Hi2lo As Integer
    Private Relay2Lo2Hi As Integer
    Private AnaMinU0 As Integer
    Private AnaMaxU0 As Integer
    Private AnaMinU1 As Integer
    Private AnaMaxU1 As Integer
    Private bolBrakKomunikacji As Boolean

    Dim intAlarmVal As Integer


    ''' <summary>
    ''' These Public Integer fields can be read and written by any caller without validation. They
    ''' hold 0 until set.
    ''' </summary>
    Public intVisibleG0 As Integer
    Public intVisibleG1 As Integer
    Public intVisibleG2 As Integer
    Public intVisibleG3 As Integer

    Private bolInputs As Boolean
    Private bolMoznaReconnect As Boolean
    ''' <summary>
    ''' The Hashtable is untyped, so lookups return Object and must be cast. It stays Nothing until
    ''' assigned, so indexing it earlier throws NullReferenceException.
    ''' </summary>
    Private arrLang As Hashtable



    Private NrPomiaru As Long

    ''' <summary>
    ''' The IPAddress is Public and may be replaced from outside the class at any time. It is
    ''' Nothing until assigned.
    ''' </summary>
    Public bindAddress As IPAddress
    Private bindPort As Integer

    ''' <summary>
    ''' A Dictionary compares String keys case-sensitively by default. Its Add method throws on a
    ''' duplicate key, while assigning through the indexer overwrites the existing value.
    ''' </summary>
    Private dicPing As Dictionary(Of String, String)

    Dim WynikiBin As ClsWynikiBin

    Dim rowIndex As Integer
    Dim LicznikPomiarow As Integer
    Dim _timeStamp As String
    Dim _timeStampOle As Double

    Private _readingsActive As Boolean
    Private bolProbaLaczenia As Boolean


    Private _bolOgloszono As Boolean

    ''' <summary>
    ''' The array is Nothing until allocated, so reading its Length or an element before then fails.
    ''' </summary>
    Dim tblIR() As Byte

    Private _results As setWyniki

    ''' <summary>
    ''' RaiseEvent on any of these events does nothing when no handler is attached, so raising them
    ''' needs no null check.
    ''' </summary>
    Public Event Zaladowany As EventHandler
    Public Event seekMaMoS As EventHandler
    Public Event ListPublic As EventHandler
    Public Event PrzyszlyWyniki As EventHandler
    Public Event PrzyszlyWynikiBin As EventHandler
    Public Event ListEdit As EventHandler


    ''' <summary>
    ''' Two separate Master references are kept, and both are Nothing until assigned.
    ''' </summary>
    Dim MBmaster As Master
    Dim CLmaster As Master

    ''' <summary>
    ''' These fields are not declared WithEvents, so Handles clauses cannot bind to them. Handlers
    ''' would have to be attached with AddHandler.
    ''' </summary>
    Private txtData As System.Windows.Forms.TextBox
    Private labData As System.Windows.Forms.Label

    ''' <summary>
    ''' The buffer field is Nothing until assigned a byte array.
    ''' </summary>
    Private data As Byte()

    Private bolIsConnected As Boolean

    Private StrIpAddress As String
    Private strMACaddress As String

    ''' <summary>
    ''' rNode holds one TreeNode reference, or Nothing when none is assigned.
    ''' </summary>
    Dim rNode As TreeNode
End Class
