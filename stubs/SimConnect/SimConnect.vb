' STAND-IN for the simulator's managed SimConnect client (Microsoft.FlightSimulator.SimConnect), which no
' registry serves and which needs the simulator. It is not a simulator: it keeps a small world of its own
' (the user aircraft, the objects made through it, the add-on menu, the pause) so that the program's code
' runs, and has only the members that the program calls. On a machine with the simulator, the SDK's DLL
' of the same name takes its place. Each call it receives is printed on standard output; the simulator's
' side is taken from standard input, one command a line (see README.md and Command below).
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Windows.Forms

Public Enum SIMCONNECT_DATATYPE
    INT32 = 1
    FLOAT32 = 3
    STRING256 = 9
End Enum

Public Enum SIMCONNECT_PERIOD
    ONCE = 1
    SECOND = 4
End Enum

Public Enum SIMCONNECT_DATA_REQUEST_FLAG
    [DEFAULT] = 0
End Enum

Public Enum SIMCONNECT_DATA_SET_FLAG
    [DEFAULT] = 0
End Enum

Public Enum SIMCONNECT_EVENT_FLAG
    [DEFAULT] = 0
    GROUPID_IS_PRIORITY = 16
End Enum

Public Enum SIMCONNECT_SIMOBJECT_TYPE
    BOAT = 4
End Enum

Public Structure SIMCONNECT_DATA_INITPOSITION
    Public Latitude As Double
    Public Longitude As Double
    Public Altitude As Double
    Public Pitch As Double
    Public Bank As Double
    Public Heading As Double
    Public OnGround As UInteger
    Public Airspeed As UInteger
End Structure

''' <summary>
''' Carries no fields in this stub, unlike the SDK's class, which has dwSize, dwVersion and dwID.
''' </summary>
Public Class SIMCONNECT_RECV
End Class

Public Class SIMCONNECT_RECV_OPEN
    Inherits SIMCONNECT_RECV
End Class

Public Class SIMCONNECT_RECV_EXCEPTION
    Inherits SIMCONNECT_RECV
    Public dwException As UInteger
End Class

Public Class SIMCONNECT_RECV_EVENT
    Inherits SIMCONNECT_RECV
    Public uEventID As UInteger
    Public dwData As UInteger
End Class

Public Class SIMCONNECT_RECV_EVENT_OBJECT_ADDREMOVE
    Inherits SIMCONNECT_RECV_EVENT
End Class

Public Class SIMCONNECT_RECV_SIMOBJECT_DATA
    Inherits SIMCONNECT_RECV
    Public dwRequestID As UInteger
    Public dwObjectID As UInteger
    Public dwentrynumber As UInteger
    Public dwoutof As UInteger
    Public dwData As Object()
End Class

Public Class SIMCONNECT_RECV_SIMOBJECT_DATA_BYTYPE
    Inherits SIMCONNECT_RECV_SIMOBJECT_DATA
End Class

Public Class SimConnect

    Public Const SIMCONNECT_OBJECT_ID_USER As UInteger = 0
    Public Const SIMCONNECT_GROUP_PRIORITY_LOWEST As UInteger = 4000000000UI

    Public Event OnRecvOpen(sender As SimConnect, data As SIMCONNECT_RECV_OPEN)
    Public Event OnRecvQuit(sender As SimConnect, data As SIMCONNECT_RECV)
    Public Event OnRecvException(sender As SimConnect, data As SIMCONNECT_RECV_EXCEPTION)
    Public Event OnRecvEvent(sender As SimConnect, data As SIMCONNECT_RECV_EVENT)
    Public Event OnRecvEventObjectAddremove(sender As SimConnect, data As SIMCONNECT_RECV_EVENT_OBJECT_ADDREMOVE)
    Public Event OnRecvSimobjectData(sender As SimConnect, data As SIMCONNECT_RECV_SIMOBJECT_DATA)
    Public Event OnRecvSimobjectDataBytype(sender As SimConnect, data As SIMCONNECT_RECV_SIMOBJECT_DATA_BYTYPE)

    ' The simulator's world, shared by every connection and guarded by World. Object 1 is the user
    ' aircraft; variables are kept by name, angles in degrees, altitudes in feet, speeds in knots.
    Private Shared ReadOnly World As New Object
    Private Shared ReadOnly Objects As New SortedDictionary(Of UInteger, Dictionary(Of String, Object))
    Private Shared ReadOnly Clients As New List(Of SimConnect)
    Private Shared NextID As UInteger = 2
    Private Shared Paused As Boolean
    Private Shared HasQuit As Boolean
    Private Shared ReadOnly Clock As New Threading.Timer(AddressOf Tick, Nothing, 1000, 1000)

    Private Class Datum
        Public Name As String
        Public Scale As Double
        Public Type As SIMCONNECT_DATATYPE

        Public ReadOnly Property Width As Integer
            Get
                Return If(Type = SIMCONNECT_DATATYPE.STRING256, 256, 4)
            End Get
        End Property
    End Class

    Private Class MenuEntry
        Public Parent As Long
        Public ID As UInteger
        Public Text As String
        Public Data As UInteger
    End Class

    ' This connection
    Private ReadOnly Target As Control
    Private ReadOnly hWnd As IntPtr
    Private ReadOnly Msg As Integer
    Private ReadOnly Inbox As New Queue(Of Action)
    Private ReadOnly Definitions As New Dictionary(Of UInteger, List(Of Datum))
    Private ReadOnly Structs As New Dictionary(Of UInteger, Type)
    Private ReadOnly Periodic As New List(Of Tuple(Of [Enum], [Enum], UInteger))
    Private ReadOnly Mapped As New Dictionary(Of UInteger, String)
    Private ReadOnly Notified As New HashSet(Of UInteger)
    Private ReadOnly Subscribed As New Dictionary(Of String, UInteger)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Menu As New List(Of MenuEntry)
    Private ReadOnly Created As New List(Of UInteger)

    Shared Sub New()
        Objects(1) = NewVars()
        Dim reader As New Thread(AddressOf ReadInput) With {.IsBackground = True}
        reader.Start()
    End Sub

    Public Sub New(szName As String, hWnd As IntPtr, UserEventWin32 As UInteger, hEventHandle As WaitHandle, ConfigIndex As UInteger)
        SyncLock World
            Log("SimConnect", szName, hWnd, UserEventWin32, ConfigIndex)
            If HasQuit Then Throw New COMException("The simulator is not running")
            Me.hWnd = hWnd
            Msg = CInt(UserEventWin32)
            Target = Control.FromHandle(hWnd)
            Clients.Add(Me)
            Post(Sub() RaiseEvent OnRecvOpen(Me, New SIMCONNECT_RECV_OPEN))
        End SyncLock
    End Sub

    Public Sub Dispose()
        SyncLock World
            Log("Dispose")
            Clients.Remove(Me)
            ' The simulator removes the AI objects that a closing client created.
            For Each id In Created
                Objects.Remove(id)
            Next
        End SyncLock
    End Sub

    ' Replies are queued and the window message is posted to the window, whose procedure then calls
    ' ReceiveMessage, as the real client does.
    Private Sub Post(reply As Action)
        Inbox.Enqueue(reply)
        Try
            Target.BeginInvoke(New MethodInvoker(Sub()
                                                     Dim m = Message.Create(hWnd, Msg, IntPtr.Zero, IntPtr.Zero)
                                                     Target.WindowTarget.OnMessage(m)
                                                 End Sub))
        Catch ex As Exception
            ' The window is gone: nothing reads this connection any more.
        End Try
    End Sub

    Public Sub ReceiveMessage()
        Do
            Dim reply As Action
            SyncLock World
                If Inbox.Count = 0 Then Return
                reply = Inbox.Dequeue()
            End SyncLock
            reply()
        Loop
    End Sub

    '---- Add-on menu ----
    Public Sub MenuAddItem(szMenuItem As String, MenuEventID As [Enum], dwData As UInteger)
        SyncLock World
            Log("MenuAddItem", szMenuItem, MenuEventID, dwData)
            Menu.Add(New MenuEntry With {.Parent = -1, .ID = Key(MenuEventID), .Text = szMenuItem, .Data = dwData})
        End SyncLock
    End Sub

    Public Sub MenuAddSubItem(MenuEventID As [Enum], szMenuItem As String, SubMenuEventID As [Enum], dwData As UInteger)
        SyncLock World
            Log("MenuAddSubItem", MenuEventID, szMenuItem, SubMenuEventID, dwData)
            Menu.Add(New MenuEntry With {.Parent = Key(MenuEventID), .ID = Key(SubMenuEventID), .Text = szMenuItem, .Data = dwData})
        End SyncLock
    End Sub

    Public Sub MenuDeleteItem(MenuEventID As [Enum])
        SyncLock World
            Log("MenuDeleteItem", MenuEventID)
            Menu.RemoveAll(Function(m) m.Parent = -1 And m.ID = Key(MenuEventID) Or m.Parent = Key(MenuEventID))
        End SyncLock
    End Sub

    Public Sub MenuDeleteSubItem(MenuEventID As [Enum], SubMenuEventID As [Enum])
        SyncLock World
            Log("MenuDeleteSubItem", MenuEventID, SubMenuEventID)
            Menu.RemoveAll(Function(m) m.Parent = Key(MenuEventID) And m.ID = Key(SubMenuEventID))
        End SyncLock
    End Sub

    '---- Data ----
    Public Sub AddToDataDefinition(DefineID As [Enum], DatumName As String, UnitsName As String, DatumType As SIMCONNECT_DATATYPE, fEpsilon As Single, DatumID As UInteger)
        SyncLock World
            Log("AddToDataDefinition", DefineID, DatumName, UnitsName, DatumType, fEpsilon, DatumID)
            If Not Definitions.ContainsKey(Key(DefineID)) Then Definitions(Key(DefineID)) = New List(Of Datum)
            ' The world keeps degrees: a definition in radians converts on the way out and back.
            Definitions(Key(DefineID)).Add(New Datum With {.Name = DatumName, .Type = DatumType,
                                           .Scale = If(LCase(UnitsName & "").Contains("radian"), Math.PI / 180, 1)})
        End SyncLock
    End Sub

    Public Sub RegisterDataDefineStruct(Of T)(dwID As [Enum])
        SyncLock World
            Log("RegisterDataDefineStruct", GetType(T).Name, dwID)
            Structs(Key(dwID)) = GetType(T)
        End SyncLock
    End Sub

    Public Sub RequestDataOnSimObject(RequestID As [Enum], DefineID As [Enum], ObjectID As UInteger, Period As SIMCONNECT_PERIOD, Flags As SIMCONNECT_DATA_REQUEST_FLAG, origin As UInteger, interval As UInteger, limit As UInteger)
        SyncLock World
            ' Flags, origin, interval and limit are only printed here, and any period other than
            ' SECOND gets just this one immediate reply; the simulator uses origin, interval and
            ' limit to delay, space out and end the replies.
            Log("RequestDataOnSimObject", RequestID, DefineID, ObjectID, Period, Flags, origin, interval, limit)
            Answer(RequestID, DefineID, ObjectID)
            If Period = SIMCONNECT_PERIOD.SECOND Then Periodic.Add(Tuple.Create(RequestID, DefineID, ObjectID))
        End SyncLock
    End Sub

    Private Sub Answer(RequestID As [Enum], DefineID As [Enum], ObjectID As UInteger)
        Dim id = Find(ObjectID)
        If id = 0 Then Return
        Dim data = Reply(Of SIMCONNECT_RECV_SIMOBJECT_DATA)(RequestID, DefineID, id, 1, 1)
        Post(Sub() RaiseEvent OnRecvSimobjectData(Me, data))
    End Sub

    Private Shared Sub Tick(state As Object)
        SyncLock World
            For Each client In Clients
                For Each request In client.Periodic
                    client.Answer(request.Item1, request.Item2, request.Item3)
                Next
            Next
        End SyncLock
    End Sub

    ' One reply for each object within the radius of the user aircraft, in ascending ID, numbered n of
    ' m; with none, one reply numbered 0 of 0 with empty data.
    Public Sub RequestDataOnSimObjectType(RequestID As [Enum], DefineID As [Enum], dwRadiusMeters As UInteger, type As SIMCONNECT_SIMOBJECT_TYPE)
        SyncLock World
            Log("RequestDataOnSimObjectType", RequestID, DefineID, dwRadiusMeters, type)
            ' The object type is ignored in this stub, so objects of any kind within the radius
            ' come back, unlike the simulator, which returns only the requested type.
            Dim found = Objects.Keys.Where(Function(id) id > 1 AndAlso Distance(Objects(1), Objects(id)) <= dwRadiusMeters).ToList()
            If found.Count = 0 Then found.Add(0)
            For n = 1 To found.Count
                Dim data = Reply(Of SIMCONNECT_RECV_SIMOBJECT_DATA_BYTYPE)(RequestID, DefineID, found(n - 1), CUInt(If(found(0) = 0, 0, n)), CUInt(If(found(0) = 0, 0, found.Count)))
                Post(Sub() RaiseEvent OnRecvSimobjectDataBytype(Me, data))
            Next
        End SyncLock
    End Sub

    Public Sub SetDataOnSimObject(DefineID As [Enum], ObjectID As UInteger, Flags As SIMCONNECT_DATA_SET_FLAG, pDataSet As Object)
        SyncLock World
            Log("SetDataOnSimObject", DefineID, ObjectID, Flags, pDataSet)
            Dim id = Find(ObjectID)
            If id = 0 Then Return
            Dim bytes = New Byte(Width(DefineID) - 1) {}
            Dim ptr = Marshal.AllocHGlobal(bytes.Length)
            Try
                Marshal.StructureToPtr(pDataSet, ptr, False)
                Marshal.Copy(ptr, bytes, 0, bytes.Length)
            Finally
                Marshal.FreeHGlobal(ptr)
            End Try
            Dim at = 0
            For Each d In Definitions(Key(DefineID))
                Select Case d.Type
                    Case SIMCONNECT_DATATYPE.STRING256
                        Objects(id)(d.Name) = Text.Encoding.ASCII.GetString(bytes, at, 256).Split(ChrW(0))(0)
                    Case SIMCONNECT_DATATYPE.INT32
                        Objects(id)(d.Name) = CDbl(BitConverter.ToInt32(bytes, at))
                    Case Else
                        Objects(id)(d.Name) = BitConverter.ToSingle(bytes, at) / d.Scale
                End Select
                at += d.Width
            Next
        End SyncLock
    End Sub

    ' Packs the object's variables in the definition's order and width into its registered structure.
    Private Function Reply(Of T As {SIMCONNECT_RECV_SIMOBJECT_DATA, New})(RequestID As [Enum], DefineID As [Enum], ObjectID As UInteger, entry As UInteger, outof As UInteger) As T
        Dim vars As Dictionary(Of String, Object) = Nothing
        Objects.TryGetValue(ObjectID, vars)
        Dim bytes = New Byte(Width(DefineID) - 1) {}
        Dim at = 0
        For Each d In Definitions(Key(DefineID))
            Dim v As Object = Nothing
            If vars IsNot Nothing Then vars.TryGetValue(d.Name, v)
            Select Case d.Type
                Case SIMCONNECT_DATATYPE.STRING256
                    Text.Encoding.ASCII.GetBytes(Left(CStr(v) & "", 255)).CopyTo(bytes, at)
                Case SIMCONNECT_DATATYPE.INT32
                    BitConverter.GetBytes(CInt(v)).CopyTo(bytes, at)
                Case Else
                    BitConverter.GetBytes(CSng(CDbl(v) * d.Scale)).CopyTo(bytes, at)
            End Select
            at += d.Width
        Next
        Dim ptr = Marshal.AllocHGlobal(bytes.Length)
        Try
            Marshal.Copy(bytes, 0, ptr, bytes.Length)
            Return New T With {.dwRequestID = Key(RequestID), .dwObjectID = ObjectID, .dwentrynumber = entry, .dwoutof = outof,
                               .dwData = {Marshal.PtrToStructure(ptr, Structs(Key(DefineID)))}}
        Finally
            Marshal.FreeHGlobal(ptr)
        End Try
    End Function

    Private Function Width(DefineID As [Enum]) As Integer
        Return Math.Max(Marshal.SizeOf(Structs(Key(DefineID))),
                        Definitions(Key(DefineID)).Sum(Function(d) d.Width))
    End Function

    '---- AI objects ----
    Public Sub AICreateSimulatedObject(szContainerTitle As String, InitPos As SIMCONNECT_DATA_INITPOSITION, RequestID As [Enum])
        SyncLock World
            Log("AICreateSimulatedObject", szContainerTitle, InitPos.Latitude, InitPos.Longitude, InitPos.Altitude, RequestID)
            ' No assigned-object-ID reply is sent for RequestID here, unlike the simulator, which
            ' answers an AI creation with one; the pitch, bank, heading, on-ground flag and
            ' airspeed of InitPos are also dropped.
            Dim id = NextID
            NextID += 1UI
            Dim vars = NewVars()
            vars("TITLE") = szContainerTitle
            vars("PLANE LATITUDE") = InitPos.Latitude
            vars("PLANE LONGITUDE") = InitPos.Longitude
            vars("PLANE ALTITUDE") = InitPos.Altitude
            Objects(id) = vars
            Created.Add(id)
            SystemEvent("ObjectAdded", id)
        End SyncLock
    End Sub

    Public Sub AIRemoveObject(ObjectID As UInteger, RequestID As [Enum])
        SyncLock World
            Log("AIRemoveObject", ObjectID, RequestID)
            ' No ObjectRemoved system event follows in this stub, unlike the simulator, which
            ' sends one to its subscribers when an object leaves.
            If Find(ObjectID) > 1 Then Objects.Remove(ObjectID)
        End SyncLock
    End Sub

    Public Sub AIReleaseControl(ObjectID As UInteger, RequestID As [Enum])
        SyncLock World
            Log("AIReleaseControl", ObjectID, RequestID)
            Dim id = Find(ObjectID)
            If id > 0 Then Objects(id)("AI RELEASED") = 1.0
        End SyncLock
    End Sub

    ' Unknown object IDs answer with exception 3 (unrecognized ID).
    Private Function Find(ObjectID As UInteger) As UInteger
        If ObjectID = SIMCONNECT_OBJECT_ID_USER Then Return 1
        If Objects.ContainsKey(ObjectID) Then Return ObjectID
        Dim data As New SIMCONNECT_RECV_EXCEPTION With {.dwException = 3}
        Post(Sub() RaiseEvent OnRecvException(Me, data))
        Return 0
    End Function

    '---- Events ----
    Public Sub MapClientEventToSimEvent(EventID As [Enum], EventName As String)
        SyncLock World
            Log("MapClientEventToSimEvent", EventID, EventName)
            Mapped(Key(EventID)) = EventName
        End SyncLock
    End Sub

    ' The pause toggle toggles the pause; any other mapped event sent to an object is recorded on it.
    Public Sub TransmitClientEvent(ObjectID As UInteger, EventID As [Enum], dwData As UInteger, GroupID As [Enum], Flags As SIMCONNECT_EVENT_FLAG)
        SyncLock World
            ' GroupID and Flags are only printed here; the simulator uses them to route the event
            ' by group priority.
            Log("TransmitClientEvent", ObjectID, EventID, dwData, GroupID, Flags)
            Dim name As String = Nothing
            If Not Mapped.TryGetValue(Key(EventID), name) Then Return
            If UCase(name) = "PAUSE_TOGGLE" Then
                TogglePause()
            Else
                Dim id = Find(ObjectID)
                If id > 0 Then Objects(id)(name) = CDbl(dwData)
            End If
        End SyncLock
    End Sub

    Public Sub AddClientEventToNotificationGroup(GroupID As [Enum], EventID As [Enum], bMaskable As Boolean)
        SyncLock World
            Log("AddClientEventToNotificationGroup", GroupID, EventID, bMaskable)
            Notified.Add(Key(EventID))
        End SyncLock
    End Sub

    Public Sub RemoveClientEvent(GroupID As [Enum], EventID As [Enum])
        SyncLock World
            Log("RemoveClientEvent", GroupID, EventID)
            Notified.Remove(Key(EventID))
        End SyncLock
    End Sub

    Public Sub SetNotificationGroupPriority(GroupID As [Enum], uPriority As UInteger)
        ' Only prints in this stub, unlike the simulator, which sets the group's priority.
        Log("SetNotificationGroupPriority", GroupID, uPriority)
    End Sub

    Public Sub SetInputGroupState(GroupID As [Enum], dwState As UInteger)
        ' Only prints in this stub, unlike the simulator, which turns the input group on or off.
        Log("SetInputGroupState", GroupID, dwState)
    End Sub

    Public Sub SubscribeToSystemEvent(EventID As [Enum], SystemEventName As String)
        SyncLock World
            Log("SubscribeToSystemEvent", EventID, SystemEventName)
            Subscribed(SystemEventName) = Key(EventID)
        End SyncLock
    End Sub

    ' ObjectAdded carries the new object's ID, Pause 1 when paused and 0 when running.
    Private Shared Sub SystemEvent(name As String, dwData As UInteger)
        For Each client In Clients
            Dim id As UInteger
            If Not client.Subscribed.TryGetValue(name, id) Then Continue For
            If UCase(name) = "OBJECTADDED" Then
                client.Added(id, dwData)
            Else
                client.Send(id, dwData)
            End If
        Next
    End Sub

    Private Sub Added(EventID As UInteger, ObjectID As UInteger)
        Dim data As New SIMCONNECT_RECV_EVENT_OBJECT_ADDREMOVE With {.uEventID = EventID, .dwData = ObjectID}
        Post(Sub() RaiseEvent OnRecvEventObjectAddremove(Me, data))
    End Sub

    Private Sub Send(EventID As UInteger, dwData As UInteger)
        Dim data As New SIMCONNECT_RECV_EVENT With {.uEventID = EventID, .dwData = dwData}
        Post(Sub() RaiseEvent OnRecvEvent(Me, data))
    End Sub

    Private Shared Sub TogglePause()
        Paused = Not Paused
        SystemEvent("Pause", If(Paused, 1UI, 0UI))
    End Sub

    '---- The simulator's side ----
    ''' <summary>
    ''' What the simulator's user does, one command a line, as read from standard input: menu TEXT,
    ''' set NAME VALUE, event NAME, pause, send NAME, list, quit.
    ''' </summary>
    Public Shared Sub Command(line As String)
        SyncLock World
            Dim verb = LCase(Split(Trim(line), " ")(0))
            Dim rest = Trim(Mid(Trim(line), verb.Length + 1))
            Select Case verb
                Case "menu"
                    For Each client In Clients
                        For Each item In client.Menu.Where(Function(m) m.Parent >= 0 And m.Text = rest).ToList()
                            client.Send(item.ID, item.Data)
                        Next
                    Next
                Case "set"
                    Dim at = rest.LastIndexOf(" "c)
                    Objects(1)(rest.Substring(0, at).Trim()) = Double.Parse(rest.Substring(at + 1), CultureInfo.InvariantCulture)
                Case "event"
                    SystemEvent(rest, 0)
                Case "pause"
                    TogglePause()
                Case "send"
                    For Each client In Clients
                        For Each e In client.Mapped.Where(Function(m) m.Value = rest And client.Notified.Contains(m.Key)).ToList()
                            client.Send(e.Key, 0)
                        Next
                    Next
                Case "list"
                    For Each o In Objects
                        Console.WriteLine(String.Format(CultureInfo.InvariantCulture, "{0}{5}{1}{5}{2}{5}{3}{5}{4}", o.Key, If(o.Value.ContainsKey("TITLE"), o.Value("TITLE"), ""),
                                          Number(o.Value, "PLANE LATITUDE"), Number(o.Value, "PLANE LONGITUDE"), Number(o.Value, "PLANE ALTITUDE"), vbTab))
                    Next
                Case "quit"
                    HasQuit = True
                    For Each client In Clients
                        client.Quit()
                    Next
            End Select
        End SyncLock
    End Sub

    Private Sub Quit()
        Post(Sub() RaiseEvent OnRecvQuit(Me, New SIMCONNECT_RECV))
    End Sub

    Private Shared Sub ReadInput()
        Dim line = Console.ReadLine()
        Do While line IsNot Nothing
            Try
                Command(line)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            line = Console.ReadLine()
        Loop
    End Sub

    '---- Helpers ----
    Private Shared Function NewVars() As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    End Function

    Private Shared Function Number(vars As Dictionary(Of String, Object), name As String) As Double
        Dim v As Object = Nothing
        vars.TryGetValue(name, v)
        Return CDbl(v)
    End Function

    Private Shared Function Distance(a As Dictionary(Of String, Object), b As Dictionary(Of String, Object)) As Double
        Dim lat1 = Number(a, "PLANE LATITUDE") * Math.PI / 180, lat2 = Number(b, "PLANE LATITUDE") * Math.PI / 180
        Dim dLong = (Number(b, "PLANE LONGITUDE") - Number(a, "PLANE LONGITUDE")) * Math.PI / 180
        Dim h = Math.Sin((lat2 - lat1) / 2) ^ 2 + Math.Cos(lat1) * Math.Cos(lat2) * Math.Sin(dLong / 2) ^ 2
        Return 2 * 6371000 * Math.Asin(Math.Sqrt(h))
    End Function

    Private Shared Function Key(id As [Enum]) As UInteger
        Return Convert.ToUInt32(id)
    End Function

    Private Shared Sub Log(ParamArray args() As Object)
        Console.WriteLine(String.Join(" ", args))
    End Sub

End Class
