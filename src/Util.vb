' Keeps shared module-level state: references to the HomeSeer host and callback interfaces, the
' open forms, device and location lookup tables, event counters with their limits, and an event
' queue.
Imports System
Imports System.Collections.Generic

Imports HomeSeerAPI

Friend Delegate Sub UpdateDevicesDelegate(ByVal p As String)

Friend Module Util
    Public Instance As String = ""
    Public Const IFACE_NAME As String = "cyveRia"
    Public hs As IHSApplication
    Public hsp As Scheduler.hsp
    Public callback As IAppCallbackAPI
    Public theMainForm As cyveRia
    Friend SelectedDevicesForm As frmSelectDevices
    Friend StartupComplete As Boolean = False

    Friend BaseUrl As String
    ''' <summary>
    ''' Built once when the module initialises, by joining the user's Documents folder and a file
    ''' name with a backslash.
    ''' </summary>
    Friend SavedLocation As String = My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\tenScriptAidLocation.txt"
    ''' <summary>
    ''' String keys use the default comparer, so lookups are case-sensitive.
    ''' </summary>
    Friend colDevices As New Dictionary(Of String, String())
    Friend colLocations2 As New Dictionary(Of String, Boolean)
    Friend colLocations1 As New Dictionary(Of String, Boolean)
    Friend colDevicesSelected As New Dictionary(Of String, Boolean)
    Friend HsServerUrl As String = "192.168.1.170:84"
    Friend WebLoaded As Boolean = False
    Friend EventsReceived As Long = 0
    Friend EventsProcessed As Long = 0
    Friend MaxEvents As Integer = 1000
    Friend MaxMaxEvents As Integer = 2500
    Friend MaxChartPoints As Integer = 25

    Friend EventsThisMinute As Int32 = 0
    Friend ResetChart As Boolean = False

    ''' <summary>
    ''' Non-generic queue stores items as Object and has no locking of its own.
    ''' </summary>
    Friend EventQ As New System.Collections.Queue
    Friend MaxQ As Integer = 0
End Module
