' Stand-in for HomeSeer's HomeSeerAPI library, written from cyveRia's calls: only the members that
' cyveRia and the HomeSeer stand-in use. Not HomeSeer's code.

Namespace HomeSeerAPI

    Public Interface IHSApplication
        ReadOnly Property APIVersion As Integer
        Function Connect(ByVal pluginName As String, ByVal pluginInstance As String) As Boolean
        Sub WriteLog(ByVal logType As String, ByVal message As String)
        Function GetINISetting(ByVal section As String, ByVal key As String, ByVal defaultValue As String, ByVal fileName As String) As String
        Function GetDeviceEnumerator() As Scheduler.Classes.clsDeviceEnumeration
        Function GetDeviceByRef(ByVal devRef As Integer) As Scheduler.Classes.DeviceClass
        Function DeviceVSP_GetAllStatus(ByVal devRef As Integer) As VSVGPairs.VSPair()
        Function DeviceVSP_GetStatus(ByVal devRef As Integer, ByVal value As Double, ByVal control As ePairStatusControl) As String
        Function DeviceValue(ByVal devRef As Integer) As Double
        Function GetLog_Date(ByVal startTime As Date, ByVal endTime As Date) As LogEntry()
    End Interface

    Public Interface IAppCallbackAPI
        ReadOnly Property APIVersion As Integer
        Sub RegisterEventCB(ByVal eventType As Enums.HSEvent, ByVal pluginName As String, ByVal pluginInstance As String)
    End Interface

    Public Class Enums
        Public Enum HSEvent
            LOG = 2
            STRING_CHANGE = 64
            VALUE_CHANGE = 1024
        End Enum
    End Class

    Public Enum ePairStatusControl
        Status = 1
        Control = 2
        Both = 3
    End Enum

    <Serializable()>
    Public Class LogEntry
        Public LogTime As Date
        Public LogType As String
        Public LogText As String
    End Class

    Namespace VSVGPairs
        Public Enum VSVGPairType
            SingleValue
            Range
        End Enum

        <Serializable()>
        Public Class VSPair
            ''' <summary>
            ''' Unlike HomeSeer's VSPair, this one has no ControlStatus, so a pair can't be limited
            ''' to status or control use and ePairStatusControl filters nothing.
            ''' </summary>
            Public PairType As VSVGPairType
            Public Value As Double
            Public RangeStart As Double
            Public RangeEnd As Double
            Public Status As String
        End Class
    End Namespace

End Namespace

Namespace Scheduler

    ''' <summary>Named by cyveRia only.</summary>
    Public Class hs
    End Class

    ''' <summary>Named by cyveRia only.</summary>
    Public Class hsp
    End Class

    Namespace Classes

        ''' <summary>A device as HomeSeer hands it over: a copy that travels by value.</summary>
        <Serializable()>
        Public Class DeviceClass
            Private ReadOnly fields() As String
            Private ReadOnly devRef As Integer

            Public Sub New(ByVal devRef As Integer, ByVal location As String, ByVal location2 As String, ByVal name As String,
                           ByVal address As String, ByVal code As String, ByVal iface As String, ByVal typeString As String)
                Me.devRef = devRef
                fields = {location, location2, name, address, code, iface, typeString}
            End Sub

            Public Function Location(ByVal hs As HomeSeerAPI.IHSApplication) As String
                Return fields(0)
            End Function
            Public Function Location2(ByVal hs As HomeSeerAPI.IHSApplication) As String
                Return fields(1)
            End Function
            Public Function Name(ByVal hs As HomeSeerAPI.IHSApplication) As String
                Return fields(2)
            End Function
            Public Function Ref(ByVal hs As HomeSeerAPI.IHSApplication) As Integer
                Return devRef
            End Function
            Public Function Address(ByVal hs As HomeSeerAPI.IHSApplication) As String
                Return fields(3)
            End Function
            Public Function Code(ByVal hs As HomeSeerAPI.IHSApplication) As String
                Return fields(4)
            End Function
            Public Function [Interface](ByVal hs As HomeSeerAPI.IHSApplication) As String
                Return fields(5)
            End Function
            Public Function Device_Type_String(ByVal hs As HomeSeerAPI.IHSApplication) As String
                Return fields(6)
            End Function
        End Class

        ''' <summary>All devices at the time it was made; travels by value.</summary>
        <Serializable()>
        Public Class clsDeviceEnumeration
            Private ReadOnly devices As List(Of DeviceClass)
            Private position As Integer = 0

            Public Sub New(ByVal devices As IEnumerable(Of DeviceClass))
                Me.devices = New List(Of DeviceClass)(devices)
            End Sub

            Public Function GetNext() As DeviceClass
                If Finished Then Return Nothing
                position += 1
                Return devices(position - 1)
            End Function

            Public ReadOnly Property Finished As Boolean
                Get
                    Return position >= devices.Count
                End Get
            End Property
        End Class

    End Namespace

End Namespace
