Imports HomeSeerAPI

''' <summary>
''' The object HomeSeer calls back through both connections. Events are only queued here; tmrEventQ
''' on the main form drains Util.EventQ into UpdateDevices.
''' </summary>
Public Class HSPI
    Public Shared bShutDown As Boolean = False

    Public Function InitIO(ByVal port As String) As String
        Util.callback.RegisterEventCB(Enums.HSEvent.VALUE_CHANGE, Util.IFACE_NAME, Util.Instance)
        Util.callback.RegisterEventCB(Enums.HSEvent.STRING_CHANGE, Util.IFACE_NAME, Util.Instance)
        Util.callback.RegisterEventCB(Enums.HSEvent.LOG, Util.IFACE_NAME, Util.Instance)
        Return ""
    End Function

    ''' <summary>
    ''' The parms are joined with Chr(2), so field 0 of the queued string is the event code.
    ''' Events that arrive before startup is complete are dropped.
    ''' </summary>
    Public Sub HSEvent(ByVal EventType As Enums.HSEvent, ByVal parms() As Object)
        If Not Util.StartupComplete Then Return
        SyncLock Util.EventQ.SyncRoot
            Util.EventQ.Enqueue(Join(parms, Chr(2)))
        End SyncLock
    End Sub

    Public Sub ShutdownIO()
        bShutDown = True
    End Sub
End Class
