Imports System.Threading
Imports HomeSeerAPI
Imports HSCF.Communication.Scs.Communication.EndPoints.Tcp
Imports HSCF.Communication.ScsServices.Client
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The HomeSeer stand-in in the tests' own process on 127.0.0.1:10400, and cyveRia's main form
''' joined to it the way tmrStartup_Tick joins it.
''' </summary>
Friend Module TestHost
    ''' <summary>
    ''' Created on first use of Server and then shared by every test.
    ''' </summary>
    Private started As HomeSeerServer

    Friend ReadOnly Property Server As HomeSeerServer
        Get
            If started Is Nothing Then
                started = New HomeSeerServer(AppDomain.CurrentDomain.BaseDirectory)
                ' Listens on 10400, the port Connect dials.
                started.Start(10400)
            End If
            Return started
        End Get
    End Property

    Friend Function Connect(Of T)(ByVal plugin As Object) As IScsServiceClient(Of T)
        ' Reading Server first makes sure the listener exists before the client connects.
        Dim running As HomeSeerServer = Server
        ' The plugin object serves calls the server makes back to this client; it is Nothing when
        ' no callbacks are needed.
        Dim client As IScsServiceClient(Of T) = ScsServiceClientBuilder.CreateClient(Of T)(New ScsTcpEndPoint("127.0.0.1", 10400), plugin)
        client.Connect()
        Return client
    End Function

    ''' <summary>A main form with HomeSeer's devices read, as startup leaves it.</summary>
    Friend Function NewForm(Optional ByVal show As Boolean = False) As cyveRia
        ' Settings, shared collections and counters are reset so each test starts from the same
        ' state, whatever order the tests run in.
        Global.cyveRia.My.Settings.SavedLoc1 = Nothing
        Global.cyveRia.My.Settings.SavedLoc2 = Nothing
        Global.cyveRia.My.Settings.SavedDevices = Nothing
        Util.colDevices.Clear()
        Util.colLocations1.Clear()
        Util.colLocations2.Clear()
        Util.EventQ.Clear()
        Util.MaxEvents = 1000
        Util.MaxMaxEvents = 2500
        Util.MaxQ = 0
        Util.EventsReceived = 0
        Util.EventsProcessed = 0
        HSPI.bShutDown = False
        Util.hs = Connect(Of IHSApplication)(Nothing).ServiceProxy
        Dim form As New cyveRia
        form.lstLog.Height = 200
        If show Then
            form.Show()
            ' tmrStartup is stopped once the form is shown, which leaves the startup steps to the
            ' lines below.
            form.tmrStartup.Stop()
        End If
        form.GetDevices()
        form.BuildDeviceSubLists()
        form.lstLog.Hide()
        Util.StartupComplete = True
        Return form
    End Function

    ''' <summary>An event string as HSPI.HSEvent queues it.</summary>
    Friend Function Ev(ByVal ParamArray parms() As Object) As String
        ' For example, Ev(64, "A1", "s", 12) yields 64, A1, s and 12 separated by Chr(2).
        Return Join(parms, Chr(2))
    End Function

    Friend Function Row(ByVal form As cyveRia, ByVal index As Integer) As String
        ' Cell 0 is skipped, and empty cells leave adjacent separators, as in 22|name|||s.
        Return String.Join("|", form.grdEvents.Rows(index).Cells.Cast(Of DataGridViewCell).Skip(1).Select(Function(c) c.Value))
    End Function

    ''' <summary>Raises the control's Click, which its Handles clause joins to the form.</summary>
    Friend Sub Click(ByVal control As Control)
        ' OnClick is protected, so reflection raises it; this also works on forms that were never
        ' shown.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {EventArgs.Empty})
    End Sub

    Friend Sub PumpUntil(ByVal done As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(30)
        Do Until done() OrElse Now > limit
            ' DoEvents lets timers and queued UI work run between checks, every 10 ms, for at most
            ' 30 seconds.
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        ' The condition is checked once more so that a timeout fails with the message timed out.
        Assert.True(done(), "timed out")
    End Sub
End Module
