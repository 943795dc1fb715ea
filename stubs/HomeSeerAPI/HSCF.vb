' Stand-in for HomeSeer's HSCF communication library, written from cyveRia's calls and not HomeSeer's
' code. Calls travel both ways over one TCP connection as length-prefixed BinaryFormatter messages;
' the HomeSeer stand-in listens with the same code (ScsTcpServer).
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading
Imports HSCF.Communication.Scs.Communication
Imports HSCF.Communication.Scs.Communication.EndPoints.Tcp
Imports HSCF.Communication.Scs.Communication.Messages
Imports HSCF.Communication.Scs.Communication.Messengers

Namespace HSCF.Communication.Scs.Communication
    Public Enum CommunicationStates
        Connected
        Disconnected
    End Enum
End Namespace

Namespace HSCF.Communication.Scs.Communication.EndPoints.Tcp
    Public Class ScsTcpEndPoint
        Public ReadOnly IpAddress As String
        Public ReadOnly TcpPort As Integer

        Public Sub New(ByVal ipAddress As String, ByVal port As Integer)
            Me.IpAddress = ipAddress
            TcpPort = port
        End Sub
    End Class
End Namespace

Namespace HSCF.Communication.Scs.Communication.Messages
    ''' <summary>A call (Method, Args) or the answer to call ReplyTo (Result or ErrorText).</summary>
    <Serializable()>
    Public Class ScsMessage
        Public Id As Integer
        Public ReplyTo As Integer
        Public Method As String
        Public Args() As Object
        Public Result As Object
        Public ErrorText As String
    End Class
End Namespace

Namespace HSCF.Communication.Scs.Communication.Messengers
    ''' <summary>
    ''' One connection. Invoke sends a call and waits for its answer; calls from the other end run
    ''' in order on Target, on a thread of their own, so that they may call back.
    ''' </summary>
    Public Class ScsMessenger
        Public Target As Object
        Public Event Disconnected As EventHandler

        Private ReadOnly tcp As TcpClient
        Private ReadOnly stream As NetworkStream
        Private ReadOnly replies As New Dictionary(Of Integer, ScsMessage)
        Private ReadOnly calls As New BlockingCollection(Of ScsMessage)
        Private nextId As Integer = 0
        Private closed As Boolean = False

        Public Sub New(ByVal tcp As TcpClient, ByVal target As Object)
            Me.tcp = tcp
            Me.Target = target
            stream = tcp.GetStream()
        End Sub

        Public Sub Start()
            For Each work As ThreadStart In New ThreadStart() {AddressOf ReadLoop, AddressOf CallLoop}
                Dim t As New Thread(work)
                t.IsBackground = True
                t.Start()
            Next
        End Sub

        Public ReadOnly Property State As CommunicationStates
            Get
                Return If(closed, CommunicationStates.Disconnected, CommunicationStates.Connected)
            End Get
        End Property

        Public Function Invoke(ByVal method As String, ByVal args() As Object) As Object
            Dim id As Integer = Interlocked.Increment(nextId)
            Dim reply As ScsMessage = Nothing
            Send(New ScsMessage With {.Id = id, .Method = method, .Args = args})
            SyncLock replies
                ' Waits with no time limit until the answer arrives or the connection closes,
                ' whereas HSCF's request-reply messenger gives up after its timeout.
                Do Until replies.TryGetValue(id, reply) OrElse closed
                    Monitor.Wait(replies)
                Loop
                replies.Remove(id)
            End SyncLock
            If reply Is Nothing Then Throw New CommunicationException("The connection was closed during " & method & ".")
            If reply.ErrorText IsNot Nothing Then Throw New CommunicationException(reply.ErrorText)
            Return reply.Result
        End Function

        Private Sub Send(ByVal message As ScsMessage)
            Dim buffer As New MemoryStream
            Call New BinaryFormatter().Serialize(buffer, message)
            SyncLock stream
                If closed Then Throw New CommunicationException("The connection is closed.")
                stream.Write(BitConverter.GetBytes(CInt(buffer.Length)), 0, 4)
                buffer.WriteTo(stream)
            End SyncLock
        End Sub

        Private Sub ReadLoop()
            Try
                Dim reader As New BinaryReader(stream)
                Do
                    Dim body() As Byte = reader.ReadBytes(reader.ReadInt32())
                    Dim message As ScsMessage = CType(New BinaryFormatter().Deserialize(New MemoryStream(body)), ScsMessage)
                    If message.Method Is Nothing Then
                        SyncLock replies
                            replies(message.ReplyTo) = message
                            Monitor.PulseAll(replies)
                        End SyncLock
                    Else
                        calls.Add(message)
                    End If
                Loop
            Catch ex As Exception
            End Try
            Close()
        End Sub

        Private Sub CallLoop()
            For Each message As ScsMessage In calls.GetConsumingEnumerable()
                Dim reply As New ScsMessage With {.ReplyTo = message.Id}
                Try
                    reply.Result = Target.GetType().GetMethod(message.Method).Invoke(Target, message.Args)
                Catch ex As TargetInvocationException
                    reply.ErrorText = ex.InnerException.Message
                Catch ex As Exception
                    reply.ErrorText = ex.Message
                End Try
                Try
                    Send(reply)
                Catch ex As Exception
                    Exit For
                End Try
            Next
        End Sub

        Public Sub Close()
            SyncLock stream
                If closed Then Return
                closed = True
                tcp.Close()
            End SyncLock
            calls.CompleteAdding()
            SyncLock replies
                Monitor.PulseAll(replies)
            End SyncLock
            RaiseEvent Disconnected(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class CommunicationException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace

Namespace HSCF.Communication.Scs.Server
    ''' <summary>Accepts connections on 127.0.0.1; newTarget gives each its object to call.</summary>
    Public Class ScsTcpServer
        Private ReadOnly listener As TcpListener
        Private ReadOnly newTarget As Func(Of ScsMessenger, Object)

        Public Sub New(ByVal port As Integer, ByVal newTarget As Func(Of ScsMessenger, Object))
            listener = New TcpListener(IPAddress.Loopback, port)
            Me.newTarget = newTarget
        End Sub

        Public Sub Start()
            listener.Start()
            Dim t As New Thread(AddressOf AcceptLoop)
            t.IsBackground = True
            t.Start()
        End Sub

        Private Sub AcceptLoop()
            Do
                Dim messenger As New ScsMessenger(listener.AcceptTcpClient(), Nothing)
                messenger.Target = newTarget(messenger)
                messenger.Start()
            Loop
        End Sub
    End Class
End Namespace

Namespace HSCF.Communication.ScsServices.Client
    Public Interface IScsServiceClient(Of T)
        Inherits IDisposable
        Sub Connect()
        Sub Disconnect()
        ReadOnly Property ServiceProxy As T
        ReadOnly Property CommunicationState As CommunicationStates
        Event Disconnected As EventHandler
    End Interface

    Public Class ScsServiceClientBuilder
        Public Shared Function CreateClient(Of T)(ByVal endPoint As ScsTcpEndPoint, ByVal clientObject As Object) As IScsServiceClient(Of T)
            Return New ScsServiceClient(Of T)(endPoint, clientObject)
        End Function
    End Class

    Friend Class ScsServiceClient(Of T)
        Implements IScsServiceClient(Of T)

        Private ReadOnly endPoint As ScsTcpEndPoint
        Private ReadOnly clientObject As Object
        Private WithEvents messenger As ScsMessenger
        Public Event Disconnected As EventHandler Implements IScsServiceClient(Of T).Disconnected

        Public Sub New(ByVal endPoint As ScsTcpEndPoint, ByVal clientObject As Object)
            Me.endPoint = endPoint
            Me.clientObject = clientObject
        End Sub

        ''' <summary>Fails with the socket's message, or with "Timeout occurred." after 5 seconds.</summary>
        Public Sub Connect() Implements IScsServiceClient(Of T).Connect
            Dim earlier As ScsMessenger = messenger
            messenger = Nothing
            If earlier IsNot Nothing Then earlier.Close()
            Dim tcp As New TcpClient
            Dim attempt As IAsyncResult = tcp.BeginConnect(endPoint.IpAddress, endPoint.TcpPort, Nothing, Nothing)
            If Not attempt.AsyncWaitHandle.WaitOne(5000) Then
                tcp.Close()
                Throw New CommunicationException("Timeout occurred. No answer from " & endPoint.IpAddress & ":" & endPoint.TcpPort)
            End If
            tcp.EndConnect(attempt)
            messenger = New ScsMessenger(tcp, clientObject)
            messenger.Start()
        End Sub

        Public Sub Disconnect() Implements IScsServiceClient(Of T).Disconnect
            If messenger IsNot Nothing Then messenger.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Disconnect()
        End Sub

        Public ReadOnly Property ServiceProxy As T Implements IScsServiceClient(Of T).ServiceProxy
            Get
                Return CType(New CallProxy(GetType(T), messenger).GetTransparentProxy(), T)
            End Get
        End Property

        Public ReadOnly Property CommunicationState As CommunicationStates Implements IScsServiceClient(Of T).CommunicationState
            Get
                If messenger Is Nothing Then Return CommunicationStates.Disconnected
                Return messenger.State
            End Get
        End Property

        Private Sub messenger_Disconnected(ByVal sender As Object, ByVal e As EventArgs) Handles messenger.Disconnected
            RaiseEvent Disconnected(Me, e)
        End Sub
    End Class

    ''' <summary>Turns each call on the interface into a call to the other end.</summary>
    Friend Class CallProxy
        Inherits RealProxy

        Private ReadOnly messenger As ScsMessenger

        Public Sub New(ByVal type As Type, ByVal messenger As ScsMessenger)
            MyBase.New(type)
            Me.messenger = messenger
        End Sub

        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            Dim methodCall As IMethodCallMessage = CType(msg, IMethodCallMessage)
            Try
                Return New ReturnMessage(messenger.Invoke(methodCall.MethodName, methodCall.Args), Nothing, 0, methodCall.LogicalCallContext, methodCall)
            Catch ex As Exception
                Return New ReturnMessage(ex, methodCall)
            End Try
        End Function
    End Class
End Namespace
