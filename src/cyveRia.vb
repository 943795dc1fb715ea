' A HomeSeer monitor window. On startup it connects over TCP port 10400 to the HomeSeer host named
' in settings and registers as a plug-in instance. It loads the device list and the location
' filters, then keeps the form responsive in a message-pump loop until the connection drops or the
' user closes the window. While it runs, strings placed in Util.EventQ are drained on a timer into
' the HomeSeer log list or the events grid, filtered by device and location. A per-minute counter
' feeds the events chart. The shared HSPI.bShutDown flag ends the pump loop, which then
' disconnects both clients and terminates the process.
Imports System.Collections.Specialized
Imports System.Threading
Imports HomeSeerAPI
Imports HSCF.Communication.Scs.Communication
Imports HSCF.Communication.Scs.Communication.EndPoints
Imports HSCF.Communication.Scs.Communication.EndPoints.Tcp
Imports HSCF.Communication.Scs.Communication.Messages
Imports HSCF.Communication.Scs.Communication.Messengers
Imports HSCF.Communication.Scs.Server
Imports HSCF.Communication.ScsServices.Client
Imports HSCF.Communication.ScsServices.Service
Imports System.IO
Imports System.Configuration
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Load only arms tmrStartup, so all connection and setup work runs later from the message loop
''' inside tmrStartup_Tick, which does not return until the program ends.
''' </summary>
Public Class cyveRia

    'Declare a client/server pair for communications with HomeSeer
    Public WithEvents client As IScsServiceClient(Of IHSApplication)
    ''' <summary>
    ''' A second connection to the same endpoint; its proxy is stored in Util.callback once
    ''' connected.
    ''' </summary>
    Private WithEvents clientCallback As IScsServiceClient(Of IAppCallbackAPI)

    'Our host interface object used to communicate back to HomeSeer
    Dim host As IHSApplication
    ''' <summary>
    ''' Passed as the local service object to both clients so HomeSeer can call into it; released
    ''' during shutdown.
    ''' </summary>
    Public plugin As HSPI  'our plugin implements IPlugInAPI that is derived from IHSApplication

    Private Sub cyveRia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays False until every startup step in tmrStartup_Tick has finished.
        Util.StartupComplete = False
        tmrStartup.Start()
        Return

    End Sub
    Private Sub tmrStartup_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStartup.Tick
        ' Stopped first so this handler runs exactly once; it then blocks in its own DoEvents loop
        ' for the life of the program.
        tmrStartup.Stop()
        Me.Width = 1050
        lstLog.Height = 200
        lstLog.Show()
        lstLog.BringToFront()
        btnOpenClose.Text = "Close"
        MyLog("cyveRia Starting")
        ' The instance id is "T" plus the 12-hour clock time, e.g. 14:05:09 gives "T020509"; it is
        ' passed to host.Connect and written to the HomeSeer log.
        Util.Instance = "T" & Format(Now, "hhmmss")
        ' When the UpgradeSettings flag is set, settings from the prior build are copied in, and
        ' the flag is cleared and saved so the copy happens only once.
        If My.MySettings.Default.UpgradeSettings Then
            My.MySettings.Default.Upgrade()
            My.MySettings.Default.UpgradeSettings = False
            My.MySettings.Default.Save()
            MyLog("New Version Detected.  Settings copied from prior version.")
        End If

        ' Create a location file so tenScriptAid can find cyveRia
        ' Expected Location is %UserProfile%\My Documents\cyveRiaLocation.Txt"
        File.WriteAllText(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\cyveRiaLocation.txt", My.Application.Info.DirectoryPath & "\cyveRia.exe")

        Dim config As System.Configuration.Configuration
        ' Opened only to report where the per-user settings file lives, both here and later in the
        ' HomeSeer log.
        config = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
        Dim strFilePath = config.FilePath
        MyLog("cyveRia Configuration Settings stored in folder:")
        MyLog("    " & strFilePath)
        ' Lets code outside this form reach the running main form.
        Util.theMainForm = Me

        ' The launch button appears only if the saved-location file exists and the path written in
        ' it points to an existing file.
        btnRunTenScriptAid.Visible = False
        If File.Exists(Util.SavedLocation) Then
            Dim tenSaIdLocation As String = File.ReadAllText(Util.SavedLocation, System.Text.Encoding.ASCII)
            If File.Exists(tenSaIdLocation) Then
                btnRunTenScriptAid.Visible = True
            End If
        End If


        ' The HomeSeer host name; it is used for both TCP endpoints and for the web base URL
        ' below.
        Dim s As String = My.Settings.HsComputer

        ' Attempt counter used only for timeout retries in the connect loop.
        Dim i As Integer = 1

        MyLog("Plugin: cyveRia Instance: " & Util.Instance & " starting...")
        plugin = New HSPI


        ' Both clients are built once, before the retry loop, so a retry reuses the same client
        ' objects.
        client = ScsServiceClientBuilder.CreateClient(Of IHSApplication)(New ScsTcpEndPoint(s, 10400), plugin) 'Connects to HomeSeer
        clientCallback = ScsServiceClientBuilder.CreateClient(Of IAppCallbackAPI)(New ScsTcpEndPoint(s, 10400), plugin) 'Connects to HomeSeer

        Dim a As Boolean
        ' Leaves only when both connections succeed and both APIVersion calls return; each
        ' APIVersion read is a real round trip over its connection.
        While True
            Try
                MyLog("Connecting to server at " & s)
                client.Connect()
                clientCallback.Connect()
                host = client.ServiceProxy
                'to make sure everything is connected

                Console.WriteLine("client ApiVersion: " & host.APIVersion.ToString)
                Util.callback = clientCallback.ServiceProxy

                Console.WriteLine("callback ApiVersion: " & Util.callback.APIVersion.ToString)
                Exit While
            Catch ex As Exception
                Console.WriteLine("Cannot connect attempt " & i.ToString & ": " & ex.Message)
                MyLog("Cannot connect attempt " & i.ToString & ": " & ex.Message)

                ' Only timeouts are retried, and at most twice. The first timeout raises i to 2
                ' and retries; the second raises it to 3 and falls through. Any other error goes
                ' straight to the dialog.
                If ex.Message.ToLower.Contains("timeout occurred.") Then
                    i = i + 1
                    If i < 3 Then
                        Continue While
                    End If
                End If

                ' On giving up, the clients are disposed and the handler returns, leaving the form
                ' open but unconnected with StartupComplete still False.
                frmConnection.ShowDialog()
                If client IsNot Nothing Then
                    client.Dispose()
                    client = Nothing
                End If

                If clientCallback IsNot Nothing Then
                    clientCallback.Dispose()
                    clientCallback = Nothing
                End If
                Call wait(4)
                Return
            End Try
        End While


        Try

            ' Registers this instance under the name and the instance id. The Boolean result is
            ' only printed; an exception ends the process two seconds later.
            a = host.Connect("cyveRia", Util.Instance) ' a unique identifier for your plug-in instance
            Console.WriteLine("host connect result: " & a.ToString)

            Util.hs = host

            MyLog("Connected, waiting to be initialized...")
        Catch ex As Exception
            MyLog("Cannot connect(2): " & ex.Message)
            wait(2)
            End
        End Try
        MyLog("Homeseer Connection Successful")
        lblConnected.Text = "Connected"
        picHS.Visible = True


        Me.Text = "cyveRia  " & Version()
        Me.Refresh()

        MyLog("Building Device Lists")
        ' Must run before BuildDeviceSubLists, which reads the Util.colDevices entries filled
        ' here.
        GetDevices()
        BuildDeviceSubLists()

        MyLog("Loading Filter Form")
        ' Created once and kept hidden; btnFilterDevices_Click shows this same instance.
        Util.SelectedDevicesForm = New frmSelectDevices
        Util.SelectedDevicesForm.Hide()

        MyLog("Initializing Device String Web Control")
        Util.BaseUrl = "http://" & My.Settings.HsComputer & ":" & Util.hs.GetINISetting("Settings", "gWebSvrPort", "80", "")
        ' The page must contain the element with id MainDiv, because UpdateStringDisplay writes
        ' every device string into it; the right-click menu is suppressed.
        Dim DocText As String = "<HTML><HEAD><STYLE>td {border: 1px solid black;" & _
                                "body {border: 5px solid blue;</STYLE></HEAD><BODY   bgcolor='#ffffff' oncontextmenu='return false;'>" & _
                                "<DIV id='MainDiv'></DIV></BODY></HTML>"
        ' An already loaded document is overwritten in place; otherwise the control is loaded by
        ' setting DocumentText.
        If webDevString.Document <> Nothing Then
            webDevString.Document.Write(DocText)  ' This is how to set it to empty
        Else
            webDevString.DocumentText = DocText
        End If

        MyLog("Device String Web Control Initialized")

        InitializeEventChart()
        ' Each tick adds one chart point holding the events counted during that minute.
        tmrChartPoint.Interval = 1000 * 60  ' once a minute
        tmrChartPoint.Start()

        ' Event draining starts only after the device lists and filters exist, because
        ' UpdateDevices and ShouldSkip read them.
        tmrEventQ.Start()

        Util.StartupComplete = True
        MyLog("cyveRia Initialization Complete")
        Util.hs.WriteLog("cyveRia", "cyveRia:" & Util.Instance & " Started")
        Util.hs.WriteLog("cyveRia", "cyveRia Configuration Settings stored in folder:")
        Util.hs.WriteLog("cyveRia", "    " & strFilePath)

        lstLog.Hide()
        btnOpenClose.Text = "Open"


        Console.WriteLine("Waiting for cyveRia to exit")
        ' From here on, this loop keeps the form responsive. It ends when the connection drops
        ' (client_Disconnected) or when ExitcyveRia sets bShutDown.
        Do
            ' Sleep plus DoEvents services timers and clicks on this thread; the loop condition is
            ' re-checked every 10 ms.
            Thread.Sleep(10)
            Application.DoEvents()
        Loop While (client.CommunicationState = CommunicationStates.Connected) And Not HSPI.bShutDown

        Console.WriteLine("bShutDown now True, completing termination Of cyveRia")


        ' A terminating notice replaces the main window while the slow disconnect steps run.
        Dim Tform As New frmTerminating
        Me.Hide()
        Tform.Show()
        Tform.Refresh()
        Application.DoEvents()

        Console.WriteLine("Connection to HS3 lost, cyveRia is exiting")
        Console.WriteLine("HSPI.bshutDown=" & HSPI.bShutDown.ToString)

        wait(2)

        Console.WriteLine("Disconnecting from HS3")

        ' Both clients are disconnected before the wait loop below, which runs until neither
        ' reports Connected.
        client.Disconnect()
        clientCallback.Disconnect()
        ' wait until we disconnect - this code will wait forever until we Do disconnect
        Do
            Thread.Sleep(10)
            Application.DoEvents()
        Loop While (client.CommunicationState = CommunicationStates.Connected Or clientCallback.CommunicationState = CommunicationStates.Connected)
        Console.WriteLine("Now Disconnected from HS3")

        ' References are dropped only after both connections are down, then the clients are
        ' disposed.
        plugin = Nothing

        client.Dispose()
        clientCallback.Dispose()
        client = Nothing
        clientCallback = Nothing

        wait(3)
        Console.WriteLine("Now terminating cyveRia.exe")
        ' The notice is closed right before End terminates the whole process.
        Tform.Close()
        End

    End Sub

    Private Sub client_Disconnected(ByVal sender As Object, ByVal e As System.EventArgs) Handles client.Disconnected
        ' Setting the shared flag is enough to end the pump loop in tmrStartup_Tick, which
        ' performs the actual teardown.
        HSPI.bShutDown = True
        Console.WriteLine("client_Disconnected:  cyveRia has been disconnected from HS3")

    End Sub
    Private Sub wait(ByVal secs As Integer)

        ' Blocks the UI thread for the whole period without pumping messages.
        Thread.Sleep(secs * 1000)
    End Sub

    Friend Sub MyLog(ByVal t As String)
        ' The line is always stored. While FreezeLog is set it is neither scrolled into view nor
        ' echoed to the console.
        Dim i As Integer = lstLog.Items.Add(t)
        ' Selecting the new item and then clearing the selection scrolls the list to it without
        ' leaving it highlighted.
        If FreezeLog Then
            ' do nothing
        Else
            lstLog.SelectedIndex = i
            lstLog.SelectedItems.Clear()
            lstLog.Refresh()
            Console.WriteLine(t)
        End If

    End Sub

    ''' <summary>
    ''' Set on the first HomeSeer log event received.
    ''' </summary>
    Friend LogRecordReceived As Boolean = False
    ''' <summary>
    ''' When True, lstLog and lstHomeseerLog stop scrolling to new entries.
    ''' </summary>
    Friend FreezeLog As Boolean = False
    ''' <summary>
    ''' When True, the events grid stops scrolling and is trimmed only after passing
    ''' Util.MaxMaxEvents; it is also forced on when the queue passes 500.
    ''' </summary>
    Friend FreezeEvents As Boolean = False
    Friend ScriptingLog As Boolean = False

    ''' <summary>
    ''' The timer is stopped while the queue is drained, so DoEvents inside the loop cannot start a
    ''' nested tick; it restarts only once the queue is empty.
    ''' </summary>
    Private Sub tmrEventQ_Tick(sender As Object, e As EventArgs) Handles tmrEventQ.Tick

        tmrEventQ.Stop()
        Dim intEventCount As Integer
        Dim strReceivedEvent As String

        While True

            ' The queue is read under its SyncRoot lock for both the count and each dequeue.
            SyncLock Util.EventQ.SyncRoot
                intEventCount = Util.EventQ.Count
            End SyncLock

            txtQnow.Text = intEventCount.ToString
            ' Display warnings: above 250 waiting events the count turns red. Above 500 the grid
            ' is frozen to save redraw work, and it stays frozen until the user clicks btnFreeze.
            If intEventCount > 250 Then
                txtQnow.ForeColor = Color.Red
            Else
                txtQnow.ForeColor = Color.Black
            End If
            If intEventCount > 500 Then
                btnFreeze.Text = "Scroll"
                FreezeEvents = True
            End If

            ' A high-water mark of the queue length, cleared only by btnReset_Click.
            If intEventCount > Util.MaxQ Then
                Util.MaxQ = intEventCount
            End If

            txtQmax.Text = Util.MaxQ.ToString

            If intEventCount < 1 Then Exit While

            SyncLock Util.EventQ.SyncRoot
                strReceivedEvent = CStr(Util.EventQ.Dequeue)
            End SyncLock

            UpdateDevices(strReceivedEvent)
            ' Lets the UI and other timers run between events, so a long backlog does not freeze
            ' the window.
            Application.DoEvents()
        End While
        tmrEventQ.Start()

    End Sub
    ''' <summary>
    ''' Handles one queued message whose fields are separated by Chr(2), with the HomeSeer event
    ''' code in field 0. Log events use fields 2 and 3; string changes use field 3 as the device ref
    ''' and field 2 as the string; value changes use field 4 as the ref and fields 3 and 2 as
    ''' values. Any exception is logged and that message is dropped.
    ''' </summary>
    Public Sub UpdateDevices(ByVal p As String)

        ' We need to update the device information with any change either as a status change
        ' (as in devices tapped manually) or as a triggered event
        Dim StatusString As String

        Dim EventCode As Integer
        Dim DevRef As String
        Dim StringArray() As String

        Dim sTime As String
        Dim theTime As Date

        Dim RowIdx As Integer
        Dim dev As Scheduler.Classes.DeviceClass
        Dim Args(5) As String

        ' Messages still queued after shutdown starts are discarded.
        If HSPI.bShutDown Then Return
        Try

            StringArray = p.Split(Chr(2))

            theTime = Now()
            sTime = Format(theTime, "hh:mm:ss")
            DevRef = ""

            EventCode = CInt(StringArray(0))
            Select Case EventCode
                Case Enums.HSEvent.LOG 'log entry

                    LogRecordReceived = True
                    btnFreezeLog.Show()
                    lstHomeseerLog.Items.Add(sTime & " | " & StringArray(2) & " | " & StringArray(3))
                    ' One item is added per call, so removing one keeps the list at Util.MaxEvents
                    ' entries.
                    If lstHomeseerLog.Items.Count > Util.MaxEvents Then
                        lstHomeseerLog.Items.RemoveAt(0)
                        Me.Refresh()
                    End If

                    If FreezeLog Then
                    Else
                        lstHomeseerLog.SelectedIndex = lstHomeseerLog.Items.Count - 1
                        lstHomeseerLog.Refresh()
                        lstHomeseerLog.SelectedItems.Clear()
                    End If

                Case Enums.HSEvent.STRING_CHANGE 'device changed

                    ' EventsReceived and the chart count every device event, including filtered
                    ' ones; EventsProcessed counts only those that pass ShouldSkip.
                    Util.EventsReceived = Util.EventsReceived + 1
                    AddOneToChartData()
                    txtEventsReceived.Text = Util.EventsReceived.ToString

                    DevRef = StringArray(3)
                    If ShouldSkip(DevRef) Then
                        Return
                    Else
                        Util.EventsProcessed = Util.EventsProcessed + 1
                        txtEventsProcessed.Text = Util.EventsProcessed.ToString
                    End If
                    ' create the device string
                    dev = Util.hs.GetDeviceByRef(CInt(DevRef))

                    ' Grid columns: 0 time, 1 device ref, 2 full device name, 3 and 4 value text,
                    ' 5 the device string that a click on that column shows in the web control.
                    Args(0) = sTime
                    Args(1) = DevRef
                    Args(2) = (dev.Location2(Util.hs) & " " & dev.Location(Util.hs) & " " & dev.Name(Util.hs)).Trim
                    Args(3) = ""

                    Args(4) = ""
                    Args(5) = StringArray(2)

                    RowIdx = grdEvents.Rows.Add(Args)
                    ' The time is also kept in the cell Tag, and grdEvents_CellMouseEnter shows it
                    ' as the tooltip.
                    grdEvents.Rows(RowIdx).Cells(0).Tag = Format(Now, "hh:mm:ss")
                    ScrollEventsGrid()

                Case Enums.HSEvent.VALUE_CHANGE 'device change event

                    Util.EventsReceived = Util.EventsReceived + 1
                    AddOneToChartData()
                    txtEventsReceived.Text = Util.EventsReceived.ToString

                    DevRef = StringArray(4)
                    If ShouldSkip(DevRef) Then
                        Return
                    Else
                        Util.EventsProcessed = Util.EventsProcessed + 1
                        txtEventsProcessed.Text = Util.EventsProcessed.ToString
                    End If

                    Dim ValPtr As Integer = CInt(DevRef)
                    dev = Util.hs.GetDeviceByRef(CInt(DevRef))

                    StatusString = Util.hs.DeviceVSP_GetStatus(ValPtr, Util.hs.DeviceValue(ValPtr), ePairStatusControl.Status)


                    Args(0) = sTime
                    Args(1) = DevRef
                    Args(2) = (dev.Location2(Util.hs) & " " & dev.Location(Util.hs) & " " & dev.Name(Util.hs)).Trim
                    ' Each value is shown as number=status text, e.g. "50=" followed by the status
                    ' text of the pair covering 50, or "50=???" when no pair covers it.
                    Args(3) = StringArray(3) & "=" & ParseDeviceValue(ValPtr, CDbl(StringArray(3)))
                    Args(4) = StringArray(2) & "=" & ParseDeviceValue(ValPtr, CDbl(StringArray(2)))
                    Args(5) = ""

                    RowIdx = grdEvents.Rows.Add(Args)
                    grdEvents.Rows(RowIdx).Cells(0).Tag = Format(Now, "hh:mm:ss")
                    ScrollEventsGrid()

                Case Else
                    ' Any other event code is only noted in the local log.
                    MyLog("Received ??? Event Code " & EventCode.ToString)
            End Select
        Catch ex As Exception

            MyLog("Exception in UpdateDevices: " & ex.Message)

        End Try


        Return
    End Sub
    Private Sub ScrollEventsGrid()
        ' Normally the grid is cut back to Util.MaxEvents. While frozen it may grow until it
        ' passes Util.MaxMaxEvents, and then it is cut back to Util.MaxEvents in one pass.
        If (grdEvents.Rows.Count > Util.MaxEvents And Not FreezeEvents) Or grdEvents.Rows.Count > Util.MaxMaxEvents Then
            Do While grdEvents.Rows.Count > Util.MaxEvents
                grdEvents.Rows.RemoveAt(0)
            Loop
            Me.Refresh()
        End If

        If FreezeEvents Then
        Else
            ' Scrolls to the newest row unless the grid is frozen.
            grdEvents.FirstDisplayedScrollingRowIndex = grdEvents.RowCount - 1
            grdEvents.ClearSelection()
        End If
    End Sub
    ''' <summary>
    ''' Returns True when an event should be hidden. The checks run in this order: Location is
    ''' switched off, then Location2 is switched off, then the device entry's flag (field 8) is "0".
    ''' The device key is built as "Location2 Location Name", the same shape GetDevices uses.
    ''' </summary>
    Private Function ShouldSkip(ByVal sDevref As String) As Boolean
        Dim DevRef As Integer = CInt(sDevref)
        Dim dev As Scheduler.Classes.DeviceClass = Util.hs.GetDeviceByRef(DevRef)

        Dim DevLoc1 As String = dev.Location(Nothing).Trim
        If Not Util.colLocations1(DevLoc1) Then
            Return True
        End If

        Dim Devloc2 As String = dev.Location2(Nothing).Trim
        If Not Util.colLocations2(Devloc2) Then
            Return True
        End If

        Dim DevName As String = (Devloc2 & " " & DevLoc1 & " " & dev.Name(Nothing)).Trim
        ' Field 8 is "0" for devices listed in the saved SavedDevices setting and "1" otherwise.
        If CDbl(Util.colDevices(DevName)(8)) = 0 Then  ' skipping it because it has been filtered
            Return True
        End If

        Return False

    End Function

    Friend Sub UpdateStringDisplay(ByVal DevString As String)
        Dim CurDoc As HtmlDocument = webDevString.Document
        Dim Element As HtmlElement = CurDoc.GetElementById("MainDiv")

        Dim NewString As String = DevString

        ' The quoted "/" forms are replaced first; once rewritten they begin with the base URL, so
        ' the "image" forms below cannot match them again.
        NewString = NewString.Replace("src=""/", "src=""" & Util.BaseUrl & "/") 'make wwwroot the base directory
        NewString = NewString.Replace("src='/", "src='" & Util.BaseUrl & "/")
        NewString = NewString.Replace("src=""image", "src=""" & Util.BaseUrl & "/image")
        NewString = NewString.Replace("src='image", "src='" & Util.BaseUrl & "/image")

        ' The length test guarantees the 7-character Substring is in range. A string that is
        ' itself a bare "/images" path (any case) keeps its text and gets an img tag for that path
        ' appended.
        If NewString.Length > 6 Then
            If NewString.Substring(0, 7).ToUpper = "/IMAGES" Then
                NewString = NewString & "<img src=""" & Util.BaseUrl & NewString & """>"
            End If
        End If

        Element.InnerHtml = NewString
    End Sub

    Private Sub btnGetLog_Click(sender As Object, e As EventArgs) Handles btnGetLog.Click
        RefreshHsLog()

    End Sub
    ''' <summary>
    ''' Replaces the list with HomeSeer log entries from the last hour, each stamped with minutes
    ''' and seconds only.
    ''' </summary>
    Private Sub RefreshHsLog()

        lstHomeseerLog.Items.Clear()
        Dim logEntries() As HomeSeerAPI.LogEntry
        Dim endTime As Date = Now
        Dim startTime As Date = DateAdd(DateInterval.Hour, -1, Now)
        logEntries = Util.hs.GetLog_Date(startTime, endTime)

        For Each lr As HomeSeerAPI.LogEntry In logEntries
            lstHomeseerLog.Items.Add(Format(lr.LogTime, "mm: ss") & " | " & lr.LogType & " | " & lr.LogText)
        Next

        ' Select-then-clear scrolls to the last entry without leaving a highlight.
        lstHomeseerLog.SelectedIndex = lstHomeseerLog.Items.Count - 1
        lstHomeseerLog.Refresh()
        lstHomeseerLog.SelectedItems.Clear()
    End Sub
    Private Sub btnCopyHsLog_Click(sender As Object, e As EventArgs) Handles btnCopyHsLog.Click
        ' Starting from one space means SetText never receives an empty string, even when nothing
        ' is selected; each selected line is followed by CRLF.
        Dim x As String = " "
        Dim e1 As System.Collections.IEnumerator = lstHomeseerLog.SelectedItems.GetEnumerator
        Dim line As String

        While e1.MoveNext
            line = CType(e1.Current, String)
            x = x & line & vbCrLf
        End While

        Clipboard.SetText(x)
    End Sub
    Private Sub btnFreezeLog_Click(sender As Object, e As EventArgs) Handles btnFreezeLog.Click
        ' The button caption doubles as the toggle state.
        If btnFreezeLog.Text = "Freeze" Then
            btnFreezeLog.Text = "Scroll"
            FreezeLog = True
        Else
            btnFreezeLog.Text = "Freeze"
            FreezeLog = False

        End If
    End Sub

    ''' <summary>
    ''' Launches the program whose path is stored in the Util.SavedLocation file, after checking
    ''' that both the file and the path inside it exist.
    ''' </summary>
    Private Sub btnRunTenScriptAid_Click(sender As Object, e As EventArgs) Handles btnRunTenScriptAid.Click
        If Not File.Exists(Util.SavedLocation) Then
            MsgBox("Could not find the saved location of TenScriptAid" & Environment.NewLine & Environment.NewLine & _
                   "Make sure that you have run tenScriptAid 1.28 or higher at least once", , "cyveRia")
            Return
        End If

        Dim tenSaIdLocation As String = File.ReadAllText(Util.SavedLocation, System.Text.Encoding.ASCII)
        If Not File.Exists(tenSaIdLocation) Then
            MsgBox("Invalid saved location of TenScriptAid" & Environment.NewLine & Environment.NewLine & _
                   "Make sure that you have run tenScriptAid 1.28 or higher at least once", , "cyveRia")
            Return
        End If

        System.Diagnostics.Process.Start(tenSaIdLocation)

    End Sub

    Private Sub btnFreeze_Click(sender As Object, e As EventArgs) Handles btnFreeze.Click
        ' This is also the only way to resume scrolling after a queue overflow forced the grid to
        ' freeze.
        If btnFreeze.Text = "Freeze" Then
            btnFreeze.Text = "Scroll"
            FreezeEvents = True
        Else
            btnFreeze.Text = "Freeze"
            FreezeEvents = False
        End If
    End Sub

    Private Sub btnCopytenLog_Click(sender As Object, e As EventArgs) Handles btnCopytenLog.Click
        Dim x As String = " "
        Dim e1 As System.Collections.IEnumerator = lstLog.SelectedItems.GetEnumerator
        Dim line As String

        While e1.MoveNext
            line = CType(e1.Current, String)
            x = x & line & vbCrLf
        End While

        Clipboard.SetText(x)

    End Sub

    Private Sub picHS_Click(sender As Object, e As EventArgs) Handles picHS.Click
        ' Opens the HomeSeer event log page in the default browser, using the same host and port
        ' rule as Util.BaseUrl.
        Dim url As String = "http://" & My.Settings.HsComputer & ":" & Util.hs.GetINISetting("Settings", "gWebSvrPort", "80", "") & "/EventLog"
        Process.Start(url)
    End Sub

    ''' <summary>
    ''' Logging failures are ignored, since HomeSeer may already be unreachable. Setting the flag
    ''' ends the pump loop, which does the real shutdown.
    ''' </summary>
    Private Sub ExitcyveRia()

        Try
            MyLog("cyveRia Closing")
            Util.hs.WriteLog("cyveRia", "cyveRia Closing")
        Catch ex As Exception

        End Try
        HSPI.bShutDown = True
        Console.WriteLine("ExitcyveRia set bShutdown=True")

    End Sub
    ''' <summary>
    ''' Owner-draws HomeSeer log lines; lines containing "cyveRia" are drawn in red with a temporary
    ''' font, which is disposed after drawing.
    ''' </summary>
    Private Sub lstHomeseerLog_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstHomeseerLog.DrawItem
        If HSPI.bShutDown Then Return
        Try
            ' Skips the calls made with index -1 or an empty list.
            If lstHomeseerLog.Items.Count < 1 Or e.Index < 0 Then Return
            Dim cBrush As Brush
            Dim cFont As Font = e.Font
            e.DrawBackground() ' draws the items background color
            ' Lines containing "cyveRia" are drawn in red.
            If lstHomeseerLog.Items(e.Index).ToString.Contains("cyveRia") Then
                cBrush = Brushes.Red
                cFont = New Font(cFont.FontFamily, cFont.Size, FontStyle.Regular)
            Else
                cBrush = Brushes.Black
            End If
            ' Now draw the text for the listbox item
            ' (behind the text is the listbox item's background color)
            e.Graphics.DrawString(lstHomeseerLog.Items(e.Index).ToString, cFont, cBrush, e.Bounds.X, e.Bounds.Y)
            If cFont IsNot e.Font Then cFont.Dispose()
        Catch ex As Exception
            MyLog("Exception in lstHomeseerLog_DrawItem")
            MyLog("  Ex: " & ex.Message)
            MyLog("  e.Index: " & e.Index)

        End Try

    End Sub
    ''' <summary>
    ''' Fills Util.colDevices with one 9-field array per device, keyed by "Location2 Location Name"
    ''' trimmed; for example, "Upstairs", "Bedroom", "Lamp" gives "Upstairs Bedroom Lamp". The first
    ''' device with a given key wins, and later duplicates are logged and ignored. A missing
    ''' enumerator or any exception ends the process after a message box.
    ''' </summary>
    Friend Sub GetDevices()

        Dim theEnu As Scheduler.Classes.clsDeviceEnumeration
        Dim dv As Scheduler.Classes.DeviceClass
        Dim args(4) As String
        Dim args1 As String
        Dim SortedDevices As New SortedList(Of String, String)
        Dim DevicesToSkip As New StringCollection

        ' Keys in the saved SavedDevices setting are stored with field 8 = "0", which ShouldSkip
        ' treats as filtered out.
        If Not IsNothing(My.Settings.SavedDevices) Then
            DevicesToSkip = My.Settings.SavedDevices
        End If

        Try
            theEnu = Util.hs.GetDeviceEnumerator

            If theEnu Is Nothing Then
                MyLog("hs.GetDeviceEnumberator failed, terminating")
                Util.hs.WriteLog("cyveRia", "Could not obtain Device Enumerator")
                MsgBox("Could not obtain Device Enumerator", , "cyveRia")
                End
            End If


            Do
                dv = theEnu.GetNext
                ' A missing device is logged and skipped; the loop runs until the enumerator
                ' reports Finished.
                If dv Is Nothing Then
                    MyLog("Failed to retrieve Device from HS3, continuing")
                Else
                    ' A fresh array is needed for every device, because the dictionary stores the
                    ' array reference; reusing one array would overwrite earlier entries.
                    ReDim args(8)
                    args1 = (dv.Location2(Nothing) & " " & dv.Location(Nothing) & " " & dv.Name(Nothing)).Trim
                    If IsNothing(Util.colDevices.Keys) Then
                        MyLog("For some reason, colDevices.Keys is nothing")
                        Continue Do
                    End If
                    If Not Util.colDevices.Keys.Contains(args1) Then
                        args(0) = dv.Location(Nothing)
                        args(1) = dv.Location2(Nothing)
                        args(2) = dv.Name(Nothing)
                        args(3) = dv.Ref(Nothing).ToString
                        args(4) = dv.Address(Nothing)
                        args(5) = dv.Code(Nothing)
                        args(6) = dv.Interface(Nothing)
                        args(7) = dv.Device_Type_String(Nothing)
                        If DevicesToSkip.Contains(args1) Then
                            args(8) = "0"
                        Else
                            args(8) = "1"
                        End If
                        Util.colDevices.Add(args1, args)
                    Else  ' this is a duplicate.  Ignore it
                        Util.hs.WriteLog("cyveRia", "Duplicate Device Name Ignored: " & args1)
                        MyLog("**********************Duplicate Device Name found and ignored: " & args1 & "**************")

                    End If
                End If

            Loop Until theEnu.Finished
        Catch ex As Exception
            MyLog("Exception retrieving Devices: " & ex.Message)
            Util.hs.WriteLog("cyveRia", "Exception retrieving Devices: " & ex.Message)
            MsgBox("Error retrieving Devices from HS3: " & ex.Message, , "cyveRia")
            End
        End Try

    End Sub
    ''' <summary>
    ''' Adds each distinct Location (field 0) and Location2 (field 1) once to its filter dictionary.
    ''' A location is enabled (True) unless it appears in the matching saved list.
    ''' </summary>
    Friend Sub BuildDeviceSubLists()
        Dim SavedLoc1 As New StringCollection
        Dim SavedLoc2 As New StringCollection

        If Not IsNothing(My.Settings.SavedLoc1) Then
            SavedLoc1 = My.Settings.SavedLoc1
        End If

        If Not IsNothing(My.Settings.SavedLoc2) Then
            SavedLoc2 = My.Settings.SavedLoc2
        End If

        For Each args() As String In Util.colDevices.Values
            If Not Util.colLocations1.Keys.Contains(args(0)) Then
                If SavedLoc1.Contains(args(0)) Then
                    Util.colLocations1.Add(args(0), False)
                Else
                    Util.colLocations1.Add(args(0), True)
                End If

            End If

            If Not Util.colLocations2.Keys.Contains(args(1)) Then
                If SavedLoc2.Contains(args(1)) Then
                    Util.colLocations2.Add(args(1), False)
                Else
                    Util.colLocations2.Add(args(1), True)
                End If

            End If

        Next
    End Sub
    Private Sub btnFilterDevices_Click(sender As Object, e As EventArgs) Handles btnFilterDevices.Click
        ' Shows the single hidden filter form created during startup.
        Util.SelectedDevicesForm.Show()
        Util.SelectedDevicesForm.BringToFront()

    End Sub

    Private Sub btnOpenClose_Click(sender As Object, e As EventArgs) Handles btnOpenClose.Click
        ' The caption tells whether the local log list is showing.
        If btnOpenClose.Text = "Open" Then
            btnOpenClose.Text = "Close"
            lstLog.Show()
            lstLog.BringToFront()
        Else
            btnOpenClose.Text = "Open"
            lstLog.Hide()
        End If


    End Sub

    Private Sub grdEvents_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdEvents.CellClick
        Dim s As String
        Dim DevRef As Integer

        ' Clicks on the header row and on the new-row placeholder are ignored.
        If e.RowIndex < 0 OrElse grdEvents.Rows(e.RowIndex).IsNewRow Then Return

        ' Column 5 shows the row's device string and device name. Column 1 launches the
        ' saved-location program with the device ref as its argument.
        If e.ColumnIndex = 5 Then  ' this is the device string column
            UpdateStringDisplay(grdEvents.Item(e.ColumnIndex, e.RowIndex).Value.ToString)
            ' Value is late-bound here, and the trimmed ref text is converted to Integer on
            ' assignment.
            DevRef = grdEvents.Item(1, e.RowIndex).Value.trim()
            Dim dev As Scheduler.Classes.DeviceClass = Util.hs.GetDeviceByRef(DevRef)
            txtLastDeviceName.Text = (dev.Location2(Util.hs) & " " & dev.Location(Util.hs) & " " & dev.Name(Util.hs)).Trim


        ElseIf e.ColumnIndex = 1 Then
            If Not File.Exists(Util.SavedLocation) Then
                MsgBox("Could not find the saved location of TenScriptAid" & Environment.NewLine & Environment.NewLine & _
                       "Make sure that you have run tenScriptAid 1.28 or higher at least once", , "cyveRia")
                Return
            End If

            s = File.ReadAllText(Util.SavedLocation, System.Text.Encoding.ASCII)
            If Not File.Exists(s) Then
                MsgBox("Invalid saved location of TenScriptAid" & Environment.NewLine & Environment.NewLine & _
                       "Make sure that you have run tenScriptAid 1.28 or higher at least once", , "cyveRia")
                Return
            End If

            DevRef = grdEvents.Item(1, e.RowIndex).Value.trim
            System.Diagnostics.Process.Start(s, DevRef.ToString)
        End If
    End Sub

    Private Sub webDevString_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles webDevString.DocumentCompleted
        ' Marks that the web control has finished loading a document.
        Util.WebLoaded = True
    End Sub

    ''' <summary>
    ''' Finds the status text for a value. The first single-value pair equal to it, or the first
    ''' range pair containing it (for example 50 inside 1..99), makes HomeSeer return its status
    ''' text. A device with no pairs gives the number as text; otherwise no match gives "???".
    ''' </summary>
    Private Function ParseDeviceValue(ByVal Devref As Long, ByVal CurrentValue As Double) As String

        Dim t As VSVGPairs.VSPair
        Dim VSPairs() As VSVGPairs.VSPair

        VSPairs = Util.hs.DeviceVSP_GetAllStatus(CInt(Devref))

        If VSPairs.Count < 1 Then Return CurrentValue.ToString
        For Each t In VSPairs
            If t.PairType = VSVGPairs.VSVGPairType.SingleValue Then
                If t.Value = CurrentValue Then
                    Return Util.hs.DeviceVSP_GetStatus(CInt(Devref), CurrentValue, ePairStatusControl.Status)
                End If
            ElseIf t.PairType = VSVGPairs.VSVGPairType.Range Then
                If (CurrentValue >= t.RangeStart) And (CurrentValue <= t.RangeEnd) Then
                    Return Util.hs.DeviceVSP_GetStatus(CInt(Devref), CurrentValue, ePairStatusControl.Status)
                End If
            End If
        Next

        Return "???"

    End Function

    Private Sub grdEvents_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles grdEvents.CellMouseEnter
        If grdEvents.Rows.Count < 1 Then Return
        If e.RowIndex < 0 Then Return
        ' Tooltips are off on the clickable columns 1 and 5; column 0 shows the time stored in its
        ' Tag.
        If e.ColumnIndex = 5 Or e.ColumnIndex = 1 Then
            grdEvents.ShowCellToolTips = False
        Else
            grdEvents.ShowCellToolTips = True
        End If

        If e.ColumnIndex = 0 Then
            If Not IsNothing(grdEvents.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag) Then
                grdEvents.Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = grdEvents.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag.ToString
            End If

        End If

        Return

    End Sub

    Public Function Version() As String
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Return fvi.FileMajorPart & "." & fvi.FileMinorPart
    End Function

    ''' <summary>
    ''' Closing is always cancelled. ExitcyveRia only sets the flag, and the pump loop in
    ''' tmrStartup_Tick then tears down and ends the process.
    ''' </summary>
    Private Sub cyveRia_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Console.WriteLine("CloseReason=" & e.CloseReason.ToString)
        ExitcyveRia()
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' The argument is ignored; the window is only restored to normal size.
    ''' </summary>
    Friend Sub HandleCommandLine(s As String)
        Me.WindowState = FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' Opens a fixed web page in the default browser.
    ''' </summary>
    Private Sub picWebLink_Click(sender As Object, e As EventArgs) Handles picWebLink.Click
        Dim url As String = "http://www.plugin-author.example/hsevents"
        Process.Start(url)

    End Sub


    Friend Sub InitializeEventChart()
        ' The X axis shows hh:mm labels with grid lines; Y labels are hidden and the axis starts
        ' at 0.
        With EventsChart.ChartAreas(0)
            .AxisY.LabelStyle.Enabled = False
            .AxisX.LabelStyle.Enabled = True
            .AxisX.MajorGrid.Enabled = True
            .AxisY.MajorGrid.Enabled = True
            .AxisY.MajorTickMark.Enabled = False
            .AxisY.MinorTickMark.Enabled = False
            .AxisX.MajorTickMark.Enabled = True
            .AxisX.MinorTickMark.Enabled = False
            .AxisY.Minimum = 0
            .BorderWidth = 0
            .AxisX.LabelStyle.Format = "hh:mm"
        End With

        ' X values are the DateTime of each minute tick.
        EventsChart.Series(0).XValueType = DataVisualization.Charting.ChartValueType.DateTime
        EventsChart.Series(0).BorderWidth = 1
    End Sub

    Private Sub tmrChartPoint_Tick(sender As Object, e As EventArgs) Handles tmrChartPoint.Tick

        ' A reset requested by btnReset_Click is applied at the next minute tick; the points are
        ' cleared before the new one is added, and the button is shown again.
        If Util.ResetChart Then
            EventsChart.Series(0).Points.Clear()
            Util.ResetChart = False
            btnReset.Show()
        End If

        ' Plots the events counted since the previous tick, then zeroes the counter for the next
        ' minute.
        EventsChart.Series(0).Points.AddXY(Now, Util.EventsThisMinute)

        Me.Refresh()
        Util.EventsThisMinute = 0
        ' Shows the current Y-axis maximum.
        txtChartMax.Text = EventsChart.ChartAreas(0).AxisY.Maximum.ToString

    End Sub
    Friend Sub AddOneToChartData()
        ' Called once per received device event, including filtered ones.
        Util.EventsThisMinute = Util.EventsThisMinute + 1
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' The chart clears at the next minute tick, while the queue high-water mark clears at
        ' once; the button stays hidden until the chart has cleared.
        Util.ResetChart = True
        btnReset.Hide()
        Util.MaxQ = 0
    End Sub
End Class
