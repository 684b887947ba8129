' Holds the state shared by the partial class parts of this Windows Forms control: byte buffers,
' parallel name, unit and value tables, four display slot indices, limit colors and alarm
' settings, together with construction and disposal.
Imports System.ComponentModel

Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer

    Private HR8Val As Integer = 0
    Dim UnitRel(1) As Byte
    Dim _dataPointRelays(1) As Byte
    Dim ProcSource(1) As Byte
    Dim HistType(1) As Byte
    Dim EDATA(4) As Byte
    Dim AnaSource(7, 1) As Byte
    Dim strAlarm As String = ""
    Dim bits(0) As Boolean
    Dim _digitalInputs(1) As Byte
    Dim bolBrakWSieci As Boolean = True
    Dim tblOut(200) As Byte
    Private _MaxLines As Integer = 50

    ''' <summary>
    ''' Visual Basic array bounds are inclusive upper indices, so tblNames(16) has 17 entries, 0
    ''' through 16, like the other tables declared with 16; tblQNames(14) has only 15.
    ''' </summary>
    Dim tblNames(16) As String
    Dim tblNamesVal(16) As Long
    Dim tblQNames(14) As String

    Dim tblUnits(16) As String
    Dim tblUnitDPVal(16) As Long
    Dim tblVals(16) As Long
    Dim _tableDecimalPlaces(16) As Integer

    Private _activeSet As New Zestaw

    ''' <summary>
    ''' The four slots start with distinct defaults, 0 through 3.
    ''' </summary>
    Private _Displ_1 As Integer = 0
    Private _Displ_2 As Integer = 1
    Private _Displ_3 As Integer = 2
    Private _Displ_4 As Integer = 3


    Private KolorPrzekroczeniaWGoreFront As Color = Color.Red
    Private KolorPrzekroczeniaWGoreBack As Color = Color.Pink

    Private KolorPrzekroczeniaWDolFront As Color = Color.LightBlue
    Private KolorPrzekroczeniaWDolBack As Color = Color.LightBlue


    Private _AlarmType1 As Integer = 0
    Private _AlarmType2 As Integer = 0
    Private _AlarmType3 As Integer = 0
    Private _AlarmType4 As Integer = 0
    Private _AlarmR1Mode As Integer = 0
    Private _AlarmR2Mode As Integer = 0

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if components.Dispose throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
