Imports System.IO
Imports HomeSeerAPI
Imports Xunit

''' <summary>
''' NewForm clears the shared Util state first, so the names, refs and status texts asserted here
''' all come from the devices the test server reports.
''' </summary>
Public Class EventTests

    <Fact>
    Public Sub DevicesAreReadOnceWithDuplicatesLoggedAndLocationListsBuilt()
        Dim form As cyveRia = NewForm()
        ' The key is the full name (Location2, Location1, device name); the array holds Location1
        ' at index 0 and the bare name at index 2.
        Assert.Equal(6, Util.colDevices.Count)
        Assert.Equal({"Garage", "Ceiling Light"}, {Util.colDevices("Outside Garage Door")(0), Util.colDevices("Downstairs Kitchen Ceiling Light")(2)})
        ' The form's log and the server's log word the duplicate differently.
        Assert.Contains(form.lstLog.Items.Cast(Of String), Function(l) l.Contains("Duplicate Device Name found and ignored: Outside Garage Door"))
        Assert.Contains(Server.Log.ToArray(), Function(l) l.LogText = "Duplicate Device Name Ignored: Outside Garage Door")
        ' Keys are compared in order, so locations keep the order in which they first appear among
        ' the devices.
        Assert.Equal({"Kitchen", "Bedroom", "Garage"}, Util.colLocations1.Keys.ToArray())
        Assert.Equal({"Downstairs", "Upstairs", "Outside"}, Util.colLocations2.Keys.ToArray())
        Assert.True(Util.colLocations1.Values.All(Function(shown) shown))
    End Sub

    <Fact>
    Public Sub HomeSeerEventsReachTheGridThroughHSPIAndTheQueue()
        Dim form As cyveRia = NewForm()
        ' HSPI is the client object on both connections, so server calls on either interface reach
        ' this one plugin.
        Dim plugin As New HSPI
        Dim client = Connect(Of IHSApplication)(plugin)
        Dim callbackClient = Connect(Of IAppCallbackAPI)(plugin)
        Try
            Util.callback = callbackClient.ServiceProxy
            Util.Instance = "T000001"
            Assert.True(client.ServiceProxy.Connect("cyveRia", Util.Instance))
            ' Re-sending the ping on every pass keeps waiting until a log event has actually
            ' reached EventQ.
            PumpUntil(Function()
                          Server.Command("log Test ping")
                          Return Util.EventQ.Count > 0
                      End Function)
            ' Dropping the pings before tmrEventQ starts leaves the grid and counters with only
            ' the three commands below.
            Util.EventQ.Clear()
            Server.Command("value 12 0")
            Server.Command("value 12 50")
            Server.Command("string 22 <b>hot</b>")
            form.tmrEventQ.Start()
            PumpUntil(Function() form.grdEvents.Rows.Count > 3)
            ' After cell 0 the columns are ref, full name, old and new value as value=status, then
            ' the string.
            Assert.Equal("12|Downstairs Kitchen Ceiling Light|0=Off|50=Dim|", Row(form, 1))
            Assert.Equal("22|Upstairs Bedroom Temperature|||<b>hot</b>", Row(form, 2))
            Assert.Equal({"3", "3"}, {form.txtEventsReceived.Text, form.txtEventsProcessed.Text})
            ' OnCellMouseEnter is protected, so reflection raises it; the time tooltip goes on
            ' cell 0, which Row leaves out.
            GetType(DataGridView).GetMethod("OnCellMouseEnter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.grdEvents, {New DataGridViewCellEventArgs(0, 1)})
            Assert.Matches("^\d\d:\d\d:\d\d$", form.grdEvents.Rows(1).Cells(0).ToolTipText)
        Finally
            form.tmrEventQ.Stop()
            client.Dispose()
            callbackClient.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub StatusTextComesFromSingleValuesAndInclusiveRanges()
        Dim form As cyveRia = NewForm()
        ' Fields are code, address, new value, old value and ref: 99 and 1 give 1=Dim|99=Dim, with
        ' the old value first, and both ends of the Dim range match.
        form.UpdateDevices(Ev(1024, "A1", 99, 1, 12))
        form.UpdateDevices(Ev(1024, "A1", 100, 0, 12))
        ' 300 matches no status and shows ???; ref 40 below just shows each number.
        form.UpdateDevices(Ev(1024, "B2", 300, 20, 22))
        form.UpdateDevices(Ev(1024, "C3", 5, 0, 40))
        Assert.Equal("12|Downstairs Kitchen Ceiling Light|1=Dim|99=Dim|", Row(form, 0))
        Assert.Equal("12|Downstairs Kitchen Ceiling Light|0=Off|100=On|", Row(form, 1))
        Assert.Equal("22|Upstairs Bedroom Temperature|20=Degrees|300=???|", Row(form, 2))
        Assert.Equal("40|Outside Garage Power Meter|0=0|5=5|", Row(form, 3))
        form.UpdateDevices(Ev(9))
        ' Without a ref field, indexing fails; UpdateDevices catches it and logs the message
        ' instead of throwing.
        form.UpdateDevices(Ev(1024, "A1", 1, 0))
        Assert.Equal({"Received ??? Event Code 9", "Exception in UpdateDevices: Index was outside the bounds of the array."},
                     form.lstLog.Items.Cast(Of String).Skip(form.lstLog.Items.Count - 2).ToArray())
    End Sub

    <Fact>
    Public Sub QueueTurnsRedAbove250AndFreezesTheGridAbove500()
        Dim form As cyveRia = NewForm()
        Dim colours As New List(Of Color)
        AddHandler form.txtQnow.ForeColorChanged, Sub() colours.Add(form.txtQnow.ForeColor)
        For i As Integer = 1 To 501
            ' Code 9 events only log a line, so 501 of them pass both thresholds without touching
            ' device rows; the recorded colours are red past 250, then black once the queue
            ' drains.
            Util.EventQ.Enqueue(Ev(9))
        Next
        form.tmrEventQ.Start()
        PumpUntil(Function() Util.EventQ.Count = 0 AndAlso form.txtQnow.Text = "0")
        form.tmrEventQ.Stop()
        Assert.Equal({Color.Red, Color.Black}, colours.ToArray())
        ' txtQmax keeps the peak; passing 500 froze the grid and relabelled btnFreeze to Scroll.
        Assert.Equal({"501", "Scroll"}, {form.txtQmax.Text, form.btnFreeze.Text})
        Assert.True(form.FreezeEvents)
    End Sub

    <Fact>
    Public Sub GridKeepsMaxEventsRowsAndMaxMaxEventsWhileFrozen()
        Dim form As cyveRia = NewForm(show:=True)
        ' counts traces the rule: 2 and 2 while unfrozen, then 3 and 4 once frozen up to
        ' MaxMaxEvents, and the fifth event cuts the grid back to 2 with s5 in row 0.
        Util.MaxEvents = 2
        Util.MaxMaxEvents = 4
        Dim counts As New List(Of Integer)
        For i As Integer = 1 To 2
            form.UpdateDevices(Ev(64, "A1", "s" & i, 12))
            counts.Add(form.grdEvents.Rows.Count)
        Next
        Click(form.btnFreeze)
        For i As Integer = 3 To 5
            form.UpdateDevices(Ev(64, "A1", "s" & i, 12))
            counts.Add(form.grdEvents.Rows.Count)
        Next
        Assert.Equal({2, 2, 3, 4, 2}, counts.ToArray())
        Assert.Equal("12|Downstairs Kitchen Ceiling Light|||s5", Row(form, 0))
    End Sub

    <Fact>
    Public Sub HomeSeerLogLinesAreKeptToMaxEventsAndCyveRiaLinesDrawnRed()
        Dim form As cyveRia = NewForm(show:=True)
        Util.MaxEvents = 2
        ' With MaxEvents 2, the third log line pushes out the first.
        form.UpdateDevices(Ev(2, Now, "Test", "dropped"))
        form.UpdateDevices(Ev(2, Now, "cyveRia", "cyveRia Started"))
        form.UpdateDevices(Ev(2, Now, "Test", "plain"))
        Assert.True(form.btnFreezeLog.Visible)
        Assert.Matches("^\d\d:\d\d:\d\d \| cyveRia \| cyveRia Started$", form.lstHomeseerLog.Items(0).ToString)
        Assert.EndsWith(" | Test | plain", form.lstHomeseerLog.Items(1).ToString)
        ' The bitmap shows the cyveRia line at item 0 drawn in red and the Test line below it not.
        Dim shot As New Bitmap(form.lstHomeseerLog.Width, form.lstHomeseerLog.Height)
        form.lstHomeseerLog.DrawToBitmap(shot, New Rectangle(Point.Empty, shot.Size))
        Dim height As Integer = form.lstHomeseerLog.ItemHeight
        Assert.Equal({True, False}, {RedIn(shot, 0, height), RedIn(shot, height, height)})
    End Sub

    ''' <summary>
    ''' Scans every pixel of rows top to top+height-1 for a strongly red one: R over 150, with G and
    ''' B both under 80.
    ''' </summary>
    Private Shared Function RedIn(ByVal shot As Bitmap, ByVal top As Integer, ByVal height As Integer) As Boolean
        For y As Integer = top To top + height - 1
            For x As Integer = 0 To shot.Width - 1
                Dim c As Color = shot.GetPixel(x, y)
                If c.R > 150 AndAlso c.G < 80 AndAlso c.B < 80 Then Return True
            Next
        Next
        Return False
    End Function

    <Fact>
    Public Sub RetrieveLogListsTheLastHourOfHomeSeersLog()
        Dim form As cyveRia = NewForm()
        Server.WriteLog("Test", "retrieve me")
        Click(form.btnGetLog)
        Assert.Equal(Server.Log.Count, form.lstHomeseerLog.Items.Count)
        Assert.Matches("^\d\d: \d\d \| Test \| retrieve me$", form.lstHomeseerLog.Items(form.lstHomeseerLog.Items.Count - 1).ToString)
    End Sub

    <Fact>
    Public Sub CopyPutsTheSelectedLinesOfEitherLogOnTheClipboard()
        Dim form As cyveRia = NewForm(show:=True)
        form.MyLog("one")
        form.MyLog("two")
        ' Each selected line goes to the clipboard followed by CrLf; btnCopyHsLog does the same
        ' for the HomeSeer log list.
        form.lstLog.SetSelected(form.lstLog.Items.Count - 2, True)
        form.lstLog.SetSelected(form.lstLog.Items.Count - 1, True)
        Click(form.btnCopytenLog)
        Assert.Equal(" one" & vbCrLf & "two" & vbCrLf, Clipboard.GetText())
        form.UpdateDevices(Ev(2, Now, "Test", "three"))
        form.lstHomeseerLog.SetSelected(0, True)
        Click(form.btnCopyHsLog)
        Assert.EndsWith(" | Test | three" & vbCrLf, Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub ChartGetsEachMinutesCountAndResetClearsItAtTheNextMinute()
        Dim form As cyveRia = NewForm()
        Util.EventsThisMinute = 0
        For i As Integer = 1 To 3
            form.UpdateDevices(Ev(64, "A1", "s", 12))
        Next
        form.InitializeEventChart()
        Dim points = form.EventsChart.Series(0).Points
        ' At 50 ms the tick, which adds the minute's count as a point and zeroes EventsThisMinute,
        ' fires within the wait.
        form.tmrChartPoint.Interval = 50
        form.tmrChartPoint.Start()
        PumpUntil(Function() points.Count > 0)
        form.tmrChartPoint.Stop()
        Assert.Equal(3.0, points(0).YValues(0))
        Assert.Equal({"5", "0"}, {form.txtChartMax.Text, Util.EventsThisMinute.ToString})
        Util.MaxQ = 9
        ' btnReset zeroes MaxQ at once but leaves the points until the next tick sees ResetChart,
        ' clears the flag and restarts the chart at 0.
        Click(form.btnReset)
        Assert.Equal(0, Util.MaxQ)
        Assert.NotEmpty(points)
        form.tmrChartPoint.Start()
        PumpUntil(Function() Not Util.ResetChart)
        form.tmrChartPoint.Stop()
        Assert.Equal(0.0, points(0).YValues(0))
        Assert.Equal("1", form.txtChartMax.Text)
    End Sub

    <Fact>
    Public Sub LogPanelOpensAndCloses()
        Dim form As cyveRia = NewForm(show:=True)
        Click(form.btnOpenClose)
        Assert.Equal({"Close", "True"}, {form.btnOpenClose.Text, form.lstLog.Visible.ToString})
        Click(form.btnOpenClose)
        Assert.Equal({"Open", "False"}, {form.btnOpenClose.Text, form.lstLog.Visible.ToString})
    End Sub

    <Fact>
    Public Sub RefCellStartsTenScriptAidWithTheDevicesRef()
        Dim form As cyveRia = NewForm()
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim program As String = Path.Combine(folder, "tenScriptAid")
        ' The script writes its first argument to a ref file beside it; chmod makes it runnable,
        ' and SavedLocation names it as the program to launch.
        File.WriteAllText(program, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & folder & "/ref""" & vbLf)
        Process.Start("chmod", "+x " & program).WaitForExit()
        File.WriteAllText(Util.SavedLocation, program)
        form.UpdateDevices(Ev(64, "A1", "s", 12))
        ' Clicking column 1 of row 0 launches the program with that row's ref as a separate
        ' process, so the test waits for the file to appear.
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.grdEvents, {New DataGridViewCellEventArgs(1, 0)})
        PumpUntil(Function() File.Exists(Path.Combine(folder, "ref")))
        Assert.Equal("12", File.ReadAllText(Path.Combine(folder, "ref")).Trim)
    End Sub
End Class
