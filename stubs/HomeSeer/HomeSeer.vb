' Stand-in for the HomeSeer server, written from cyveRia's calls and not HomeSeer's code. It listens
' on 127.0.0.1:10400 with the HSCF stand-in, serves the devices in devices.txt and the settings in
' settings.ini beside it, keeps a log, and sends events to the plug-ins that registered for them.
' Standard input: value REF N | string REF TEXT | log TYPE TEXT | quit
Imports System.IO
Imports System.Threading
Imports HomeSeerAPI
Imports HomeSeerAPI.VSVGPairs
Imports HSCF.Communication.Scs.Communication.Messengers
Imports HSCF.Communication.Scs.Server
Imports Scheduler.Classes

Public Module Program
    Public Sub Main()
        Dim server As New HomeSeerServer(AppDomain.CurrentDomain.BaseDirectory)
        server.Start(10400)
        Console.WriteLine("HomeSeer stand-in listening on 127.0.0.1:10400")
        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then Thread.Sleep(Timeout.Infinite)
            If Not server.Command(line) Then Exit Do
        Loop
    End Sub
End Module

Public Class HomeSeerServer
    Public ReadOnly Log As New List(Of LogEntry)
    Friend ReadOnly Devices As New Dictionary(Of Integer, Device)
    Friend ReadOnly Settings As New Dictionary(Of String, String)
    Friend ReadOnly Plugins As New List(Of Session)
    Friend ReadOnly Registrations As New HashSet(Of String)

    Friend Class Device
        Public Info As DeviceClass
        Public Value As Double
        Public Text As String
        Public Pairs As New List(Of VSPair)
    End Class

    Public Sub New(ByVal folder As String)
        For Each line As String In File.ReadAllLines(Path.Combine(folder, "devices.txt"))
            If line.StartsWith("#") OrElse line.Trim = "" Then Continue For
            Dim f() As String = line.Split("|"c)
            Dim dev As New Device With {.Info = New DeviceClass(CInt(f(0)), f(1), f(2), f(3), f(4), f(5), f(6), f(7)),
                                        .Value = CDbl(f(8)), .Text = f(9)}
            For Each pair As String In f(10).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                Dim key As String = pair.Substring(0, pair.IndexOf("="c))
                Dim dash As Integer = key.IndexOf("-"c, 1)
                Dim p As New VSPair With {.Status = pair.Substring(key.Length + 1), .PairType = VSVGPairType.SingleValue}
                If dash > 0 Then
                    p.PairType = VSVGPairType.Range
                    p.RangeStart = CDbl(key.Substring(0, dash))
                    p.RangeEnd = CDbl(key.Substring(dash + 1))
                Else
                    p.Value = CDbl(key)
                    p.RangeStart = p.Value
                    p.RangeEnd = p.Value
                End If
                dev.Pairs.Add(p)
            Next
            Devices(CInt(f(0))) = dev
        Next
        Dim section As String = ""
        Dim ini As String = Path.Combine(folder, "settings.ini")
        If File.Exists(ini) Then
            For Each line As String In File.ReadAllLines(ini)
                If line.StartsWith("[") Then
                    section = line.Trim("["c, "]"c)
                ElseIf line.Contains("=") Then
                    Settings(section & "|" & line.Substring(0, line.IndexOf("="c))) = line.Substring(line.IndexOf("="c) + 1)
                End If
            Next
        End If
    End Sub

    Public Sub Start(ByVal port As Integer)
        Call New ScsTcpServer(port, Function(m) New Session(Me, m)).Start()
    End Sub

    ''' <summary>Carries out one line of standard input; False after quit.</summary>
    Public Function Command(ByVal line As String) As Boolean
        Dim words() As String = line.Split(New Char() {" "c}, 3)
        Try
            Select Case words(0)
                Case "value"
                    Dim dev As Device = Devices(CInt(words(1)))
                    Dim old As Double = dev.Value
                    dev.Value = CDbl(words(2))
                    Send(Enums.HSEvent.VALUE_CHANGE, {1024, dev.Info.Address(Nothing), dev.Value, old, CInt(words(1))})
                Case "string"
                    Dim dev As Device = Devices(CInt(words(1)))
                    dev.Text = If(words.Length > 2, words(2), "")
                    Send(Enums.HSEvent.STRING_CHANGE, {64, dev.Info.Address(Nothing), dev.Text, CInt(words(1))})
                Case "log"
                    WriteLog(words(1), If(words.Length > 2, words(2), ""))
                Case "quit"
                    For Each plugin As Session In PluginList()
                        Try
                            plugin.Messenger.Invoke("ShutdownIO", {})
                        Catch ex As Exception
                        End Try
                    Next
                    Return False
                Case Else
                    Console.WriteLine("Commands: value REF N | string REF TEXT | log TYPE TEXT | quit")
            End Select
        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
        End Try
        Return True
    End Function

    Public Sub WriteLog(ByVal logType As String, ByVal text As String)
        Dim entry As New LogEntry With {.LogTime = Now, .LogType = logType, .LogText = text}
        SyncLock Log
            Log.Add(entry)
        End SyncLock
        Console.WriteLine(entry.LogTime.ToString("HH:mm:ss") & " | " & logType & " | " & text)
        Send(Enums.HSEvent.LOG, {2, entry.LogTime, logType, text})
    End Sub

    Private Function PluginList() As List(Of Session)
        SyncLock Plugins
            Return New List(Of Session)(Plugins)
        End SyncLock
    End Function

    ''' <summary>HSEvent to each connected plug-in that registered for this event.</summary>
    Private Sub Send(ByVal eventType As Enums.HSEvent, ByVal parms() As Object)
        For Each plugin As Session In PluginList()
            If Registrations.Contains(eventType & "|" & plugin.Name) Then
                Try
                    plugin.Messenger.Invoke("HSEvent", {eventType, parms})
                Catch ex As Exception
                    Console.WriteLine("HSEvent to " & plugin.Name & " failed: " & ex.Message)
                End Try
            End If
        Next
    End Sub
End Class

''' <summary>What one connection may call.</summary>
Friend Class Session
    Implements IHSApplication, IAppCallbackAPI

    Public ReadOnly Messenger As ScsMessenger
    Public Name As String
    Private ReadOnly server As HomeSeerServer

    Public Sub New(ByVal server As HomeSeerServer, ByVal messenger As ScsMessenger)
        Me.server = server
        Me.Messenger = messenger
        AddHandler messenger.Disconnected, Sub()
                                               SyncLock server.Plugins
                                                   server.Plugins.Remove(Me)
                                               End SyncLock
                                           End Sub
    End Sub

    Public ReadOnly Property APIVersion As Integer Implements IHSApplication.APIVersion, IAppCallbackAPI.APIVersion
        Get
            Return 3
        End Get
    End Property

    ''' <summary>Joins the plug-in, then calls its InitIO once this call has returned.</summary>
    Public Function Connect(ByVal pluginName As String, ByVal pluginInstance As String) As Boolean Implements IHSApplication.Connect
        Name = pluginName & "|" & pluginInstance
        SyncLock server.Plugins
            server.Plugins.Add(Me)
        End SyncLock
        server.WriteLog("Info", "Plug-in " & pluginName & " instance " & pluginInstance & " connected")
        ThreadPool.QueueUserWorkItem(Sub()
                                         Try
                                             Messenger.Invoke("InitIO", {"10400"})
                                         Catch ex As Exception
                                             Console.WriteLine("InitIO failed: " & ex.Message)
                                         End Try
                                     End Sub)
        Return True
    End Function

    Public Sub RegisterEventCB(ByVal eventType As Enums.HSEvent, ByVal pluginName As String, ByVal pluginInstance As String) Implements IAppCallbackAPI.RegisterEventCB
        SyncLock server.Registrations
            server.Registrations.Add(eventType & "|" & pluginName & "|" & pluginInstance)
        End SyncLock
    End Sub

    Public Sub WriteLog(ByVal logType As String, ByVal message As String) Implements IHSApplication.WriteLog
        server.WriteLog(logType, message)
    End Sub

    Public Function GetINISetting(ByVal section As String, ByVal key As String, ByVal defaultValue As String, ByVal fileName As String) As String Implements IHSApplication.GetINISetting
        Dim value As String = Nothing
        ' fileName is ignored: every lookup reads the single settings.ini loaded at start, keyed
        ' as section|key, whereas HomeSeer reads the INI file that fileName names.
        Return If(server.Settings.TryGetValue(section & "|" & key, value), value, defaultValue)
    End Function

    Public Function GetDeviceEnumerator() As clsDeviceEnumeration Implements IHSApplication.GetDeviceEnumerator
        Return New clsDeviceEnumeration(server.Devices.Values.Select(Function(d) d.Info))
    End Function

    Public Function GetDeviceByRef(ByVal devRef As Integer) As DeviceClass Implements IHSApplication.GetDeviceByRef
        Return server.Devices(devRef).Info
    End Function

    Public Function DeviceVSP_GetAllStatus(ByVal devRef As Integer) As VSPair() Implements IHSApplication.DeviceVSP_GetAllStatus
        Return server.Devices(devRef).Pairs.ToArray()
    End Function

    ''' <summary>
    ''' control is ignored and the first pair whose range holds the value wins; a single-value pair
    ''' was stored with RangeStart = RangeEnd = Value, so the one test covers both kinds. HomeSeer
    ''' also checks each pair's ControlStatus against control.
    ''' </summary>
    Public Function DeviceVSP_GetStatus(ByVal devRef As Integer, ByVal value As Double, ByVal control As ePairStatusControl) As String Implements IHSApplication.DeviceVSP_GetStatus
        For Each p As VSPair In server.Devices(devRef).Pairs
            If value >= p.RangeStart AndAlso value <= p.RangeEnd Then Return p.Status
        Next
        Return ""
    End Function

    Public Function DeviceValue(ByVal devRef As Integer) As Double Implements IHSApplication.DeviceValue
        Return server.Devices(devRef).Value
    End Function

    Public Function GetLog_Date(ByVal startTime As Date, ByVal endTime As Date) As LogEntry() Implements IHSApplication.GetLog_Date
        SyncLock server.Log
            Return server.Log.Where(Function(l) l.LogTime >= startTime AndAlso l.LogTime <= endTime).ToArray()
        End SyncLock
    End Function
End Class
