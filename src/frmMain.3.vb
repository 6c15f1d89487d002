' Runs the form's link to the simulator through SimConnect and drives the bird life cycle from
' menu commands, timers and SimConnect replies. connectP3D registers data definitions, events and
' a menu. DefWndProc hands each SimConnect window message to ReceiveMessage, which raises the
' handlers here. Starting creates many bird objects at one point with CreateAll. tmrScanIDs then
' collects their object IDs into the LookUp, FBird and NFBird tables, and tmrWaitForIDs parks the
' birds and arms injection. tmrScanLarge repeatedly marks which birds are still within range. The
' shared state is the LookUp table, indexed by object ID minus LookUpLow; the lat/long conversion
' helpers turn feet offsets into degrees.
Option Explicit On

Imports System.Math
Imports System.Runtime.InteropServices
Imports Microsoft.FlightSimulator.SimConnect
Imports System.IO
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Lets the user pick the simulator root folder. It accepts the folder only if it has a
    ''' simobjects subfolder, and then stores it in SimPath and saves it with SavePref.
    ''' </summary>
    Private Sub picBrowser_Click(sender As System.Object, e As System.EventArgs) Handles picBrowser.Click

        Dim startPath As String
        Dim selectedPath As String = Nothing

        startPath = "C:\Program Files (x86)\Microsoft Games\Microsoft Flight Simulator X"

        ' Pre-selects the default install folder only when it exists on this machine; otherwise
        ' the dialog opens at its own default.
        If Directory.Exists(startPath) Then
            FolderBrowserDialog1.SelectedPath = startPath
        End If

        If FolderBrowserDialog1.ShowDialog = DialogResult.OK Then
            selectedPath = FolderBrowserDialog1.SelectedPath
            txtSimPath.Text = FolderBrowserDialog1.SelectedPath
        End If

        ' selectedPath stays Nothing when the dialog is cancelled, so cancelling leaves SimPath
        ' and the error label untouched.
        If Not selectedPath Is Nothing Then
            ' A trailing backslash is stripped so the later concatenation does not produce a
            ' doubled separator; for example "D:\" becomes "D:" and "D:\simobjects" is then
            ' tested.
            If selectedPath.Substring(Len(selectedPath) - 1, 1) = "\" Then
                selectedPath = selectedPath.Substring(0, Len(selectedPath) - 1)
                txtSimPath.Text = selectedPath
            End If

            If System.IO.Directory.Exists(selectedPath & "\simobjects") Then
                Me.SimPath = selectedPath

                SavePref()

                lblPathError.Visible = False
            Else
                lblPathError.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Forces the first tab back into view unless DebugOn is set, so the other tabs can only be
    ''' reached in debug mode.
    ''' </summary>
    Private Sub tabMain_Selected(sender As System.Object, e As System.Windows.Forms.TabControlEventArgs) Handles tabMain.Selected
        If DebugOn = False And (Not tabMain.SelectedIndex = 0) Then
            tabMain.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' The visible error label doubles as a retry button. Clicking it takes whatever is typed in
    ''' txtSimPath without the simobjects check and rescans.
    ''' </summary>
    Private Sub lblPathError_Click(sender As System.Object, e As System.EventArgs) Handles lblPathError.Click
        If lblPathError.Visible = True Then
            SimPath = txtSimPath.Text
            ScanSimObjects()
        End If
    End Sub

    ''' <summary>
    ''' One-shot timer that starts ID collection after CreateAll. Counters and LookUpLow are reset
    ''' first, so the replies to REQUEST_ID_GetNewIDs rebuild the tables from scratch.
    ''' </summary>
    Private Sub tmrScanIDs_Tick(sender As System.Object, e As System.EventArgs) Handles tmrScanIDs.Tick

        tmrScanIDs.Enabled = False
        Array.Clear(FBirdCounter, 0, FBirdCounter.Length)
        Array.Clear(NFBirdCounter, 0, NFBirdCounter.Length)
        ' -1 marks that no ID has arrived yet. The first reply in
        ' simconnect_OnRecvSimobjectDataByType becomes the base for LookUp indexing.
        LookUpLow = -1
        LookUpCount = 0
        ' Asks for the title of every object of the boat type within a 2000 m radius. Each
        ' object's reply arrives separately in the by-type handler.
        P3D_simconnect.RequestDataOnSimObjectType(DATA_REQUEST_ID.REQUEST_ID_GetNewIDs, DEFTITLE.StructACTitle, 2000, SIMCONNECT_SIMOBJECT_TYPE.BOAT)

        ' tmrWaitForIDs gives those replies time to arrive before the birds are parked.
        tmrWaitForIDs.Enabled = True

    End Sub

    ''' <summary>
    ''' One-shot timer that runs after ID collection. It parks all collected birds, undoes the pause
    ''' made when creation started, and either starts injection or defers it to the height check.
    ''' </summary>
    Private Sub tmrWaitForIDs_Tick(sender As System.Object, e As System.EventArgs) Handles tmrWaitForIDs.Tick

        tmrWaitForIDs.Enabled = False
        MoveBirds()
        ' UnPauseAfterCreate is set only when Start paused a running simulation. Passing False
        ' here still lets the event notification come back and update SimPaused.
        If UnPauseAfterCreate Then
            UnPauseAfterCreate = False
            DelayFor(1000)
            SimCon(EVENT_ID.EVENT_Pause, False)
        End If

        ' When this holds, AGLTrigger makes the per-second position handler start tmrInject once
        ' the aircraft reaches HS_AltStart. Otherwise injection starts here after 4 seconds.
        If ACPos.AC_AGL < HS_AltStart.Value = True Or HS_AltStart.Value And ACPos.sim_on_ground = True Then
            'wait on AGL
            AGLTrigger = True

        Else
            tmrInject.Interval = 4000
            tmrInject.Enabled = True

        End If

    End Sub

    ' ----------- Review Nearby Birds ------------
    Private Sub tmrScanLarge_Tick(sender As System.Object, e As System.EventArgs) Handles tmrScanLarge.Tick

        ' Scan1InUse alternates each tick, so each scan writes into the flag set the previous scan
        ' did not use; see the GetIDLarge branch.
        Scan1InUse = Not Scan1InUse
        ClearScan()
        WithinRangeCount = 0
        ' Radius comes from the HS_RecycleDist slider, and each bird in that radius answers
        ' separately with REQUEST_ID_GetIDLarge.
        P3D_simconnect.RequestDataOnSimObjectType(DATA_REQUEST_ID.REQUEST_ID_GetIDLarge, DEFTITLE.StructACTitle, HS_RecycleDist.Value, SIMCONNECT_SIMOBJECT_TYPE.BOAT)
    End Sub
    ' --------------------------------------------

    ' --------------- Inject New Ring of Birds --------------
    Private Sub tmrInject_Tick(sender As System.Object, e As System.EventArgs) Handles tmrInject.Tick
        ' Birds are injected only while the simulation is unpaused and the aircraft is below the
        ' HS_AltEnd altitude.
        If SimPaused = False And ACPos.AC_alt < HS_AltEnd.Value Then
            PositionBirds()
        End If

    End Sub
    ' ------------------------------------------

    Private Sub tmrExitSingle_Tick(sender As System.Object, e As System.EventArgs) Handles tmrExitSingle.Tick
        ' Ends the single-injection window, during which simconnect_OnRecvEventObjectAddremove
        ' slews every newly added object.
        InjectSingle = False
        tmrExitSingle.Enabled = False
    End Sub

    Private Sub tmrScrollChanged_Tick(sender As System.Object, e As System.EventArgs) Handles tmrScrollChanged.Tick
        ' One-shot timer that only disables itself.
        tmrScrollChanged.Enabled = False
    End Sub

    Private Sub tmrSunset_Tick(sender As System.Object, e As System.EventArgs) Handles tmrSunset.Tick
        ' Re-evaluates TimeFactor periodically, so the bird density follows the simulator's time
        ' of day as it changes.
        GetTimeFactor()
    End Sub

    Private Sub chkBirdsNight_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkBirdsNight.CheckedChanged
        GetTimeFactor()
    End Sub

    ''' <summary>
    ''' SimConnect was constructed with this window's handle and WM_USER_SIMCONNECT. Its messages
    ''' are therefore pumped here on the UI thread, which is why the handlers below can touch
    ''' controls directly.
    ''' </summary>
    Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
        ' Listen for operating system messages

        Select Case m.Msg
            Case WM_USER_SIMCONNECT
                If Not P3D_simconnect Is Nothing Then
                    P3D_simconnect.ReceiveMessage()
                End If

            Case Else
                MyBase.DefWndProc(m)
        End Select
    End Sub

    ''' <summary>
    ''' Disconnects when connected, else connects. Clean_Menu runs before Dispose because deleting
    ''' the menu items needs the live connection.
    ''' </summary>
    Public Sub ToggleSimconnect()
        If Not P3D_simconnect Is Nothing Then
            Clean_Menu()
            P3D_simconnect.Dispose()
            P3D_simconnect = Nothing
            ConnectSimconnect.Text = "Simconnect Disconnected"
            ConnectSimconnect.BackColor = Color.Tomato
            lblClick.BackColor = Color.Tomato
            tmrScanLarge.Enabled = False
            tmrInject.Enabled = False
            BirdsOn = False
            ' Resets the LookUp diagnostics shown on the form, which
            ' simconnect_OnRecvSimobjectDataByType otherwise keeps updated.
            lblLookStart.Text = 0
            lblLookCount.Text = 0

        Else
            connectP3D(Me.Handle)
        End If
    End Sub

    ''' <summary>
    ''' Builds the connection and registers everything the handlers in this form rely on. After
    ''' success the status is set only when OnRecvOpen arrives.
    ''' </summary>
    Public Sub connectP3D(ByVal hWnd As IntPtr)
        ' Without a running simulator the constructor throws, and the status stays disconnected.
        Try
            P3D_simconnect = New SimConnect("XBirds", hWnd, WM_USER_SIMCONNECT, Nothing, 0)
        Catch ex As COMException
            Return
        End Try

        ' Each handler must be attached before messages are pumped, or replies to the requests
        ' below would be raised with no listener.
        AddHandler P3D_simconnect.OnRecvOpen, AddressOf simconnect_OnRecvOpen
        AddHandler P3D_simconnect.OnRecvQuit, AddressOf simconnect_OnRecvQuit
        AddHandler P3D_simconnect.OnRecvException, AddressOf simconnect_OnRecvException
        AddHandler P3D_simconnect.OnRecvEvent, AddressOf simconnect_OnRecvEvent
        AddHandler P3D_simconnect.OnRecvEventObjectAddremove, AddressOf simconnect_OnRecvEventObjectAddremove
        AddHandler P3D_simconnect.OnRecvSimobjectData, AddressOf simconnect_OnRecvSimobjectData
        AddHandler P3D_simconnect.OnRecvSimobjectDataBytype, AddressOf simconnect_OnRecvSimobjectDataByType

        ' Each definition follows the field order and width of its structure in frmMain.5.vb.
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "AIRSPEED INDICATED", "knots", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "PLANE LATITUDE", "radians", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "PLANE LONGITUDE", "radians", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "PLANE ALTITUDE", "feet", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "PLANE ALT ABOVE GROUND", "feet", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "PLANE PITCH DEGREES", "radians", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "PLANE BANK DEGREES", "radians", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "PLANE HEADING DEGREES TRUE", "radians", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "PLANE HEADING DEGREES MAGNETIC", "degrees", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "VELOCITY WORLD X", "feet per second", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "VELOCITY WORLD Y", "feet per second", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "VELOCITY WORLD Z", "feet per second", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "SIM ON GROUND", "bool", SIMCONNECT_DATATYPE.INT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructPos, "TIME OF DAY", "enum", SIMCONNECT_DATATYPE.INT32, 0, 0)
        P3D_simconnect.RegisterDataDefineStruct(Of StructPos)(DEFTITLE.StructPos)

        ' Both fields are strings with no unit. The by-type handlers compare the title against
        ' "aix" and read the type digits from it.
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructACTitle, "CATEGORY", Nothing, SIMCONNECT_DATATYPE.STRING256, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.StructACTitle, "TITLE", Nothing, SIMCONNECT_DATATYPE.STRING256, 0, 0)
        P3D_simconnect.RegisterDataDefineStruct(Of StructACTitle)(DEFTITLE.StructACTitle)

        ' XYZPBH is used both to read a bird's position and to write it back, so the order here
        ' also defines the layout SetDataOnSimObject sends.
        P3D_simconnect.AddToDataDefinition(DEFTITLE.XYZPBH, "PLANE HEADING DEGREES TRUE", "radians", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.XYZPBH, "PLANE BANK DEGREES", "radians", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.XYZPBH, "PLANE PITCH DEGREES", "radians", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.XYZPBH, "PLANE LATITUDE", "radians", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.XYZPBH, "PLANE LONGITUDE", "radians", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.AddToDataDefinition(DEFTITLE.XYZPBH, "PLANE ALTITUDE", "feet", SIMCONNECT_DATATYPE.FLOAT32, 0, 0)
        P3D_simconnect.RegisterDataDefineStruct(Of XYZPBH)(DEFTITLE.XYZPBH)

        ' ACPos follows the user aircraft every second.
        P3D_simconnect.RequestDataOnSimObject(DATA_REQUEST_ID.REQUEST_ID_0, DEFTITLE.StructPos, SimConnect.SIMCONNECT_OBJECT_ID_USER, SIMCONNECT_PERIOD.SECOND, SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, 0, 0, 0)

        ' Maps client event IDs to simulator events so TransmitClientEvent can pause the sim and
        ' slew individual objects by ID.
        P3D_simconnect.MapClientEventToSimEvent(EVENT_ID.EVENT_Pause, "PAUSE_TOGGLE")
        P3D_simconnect.MapClientEventToSimEvent(EVENT_ID.EVENT_REQUEST_AI_SET_SLEW, "SLEW_ON")
        P3D_simconnect.MapClientEventToSimEvent(EVENT_ID.EVENT_REQUEST_SET_SLEW_AHEAD, "AXIS_SLEW_AHEAD_SET")
        P3D_simconnect.MapClientEventToSimEvent(EVENT_ID.EVENT_REQUEST_SET_SLEW_ALT, "AXIS_SLEW_ALT_SET")
        P3D_simconnect.MapClientEventToSimEvent(EVENT_ID.EVENT_REQUEST_SET_SLEW_HDG, "AXIS_SLEW_HEADING_SET")
        P3D_simconnect.MapClientEventToSimEvent(EVENT_ID.EVENT_REQUEST_SET_SLEW_BANK, "AXIS_SLEW_BANK_SET")
        P3D_simconnect.MapClientEventToSimEvent(EVENT_ID.EVENT_REQUEST_SET_SLEW_PITCH, "AXIS_SLEW_PITCH_SET")
        P3D_simconnect.MapClientEventToSimEvent(EVENT_ID.EVENT_REQUEST_SET_SLEW_SIDE, "AXIS_SLEW_SIDEWAYS_SET")
        ' A custom event, so another client or a key binding can ask for the birds to be parked.
        P3D_simconnect.MapClientEventToSimEvent(EVENT_ID.EVENT_REQUEST_MOVEBIRDS, "XBirds.MoveBirds")
        ' Only the pause and MoveBirds events are put in the notification group, so these are the
        ' only mapped client events echoed to simconnect_OnRecvEvent.
        P3D_simconnect.AddClientEventToNotificationGroup(InputGroupID.NotifiedGroup, EVENT_ID.EVENT_Pause, True)
        P3D_simconnect.AddClientEventToNotificationGroup(InputGroupID.NotifiedGroup, EVENT_ID.EVENT_REQUEST_MOVEBIRDS, False)

        ' The system Pause subscription reuses EVENT_ID.EVENT_Pause, so both it and the pause
        ' client event land in the same branch of the event handler.
        P3D_simconnect.SubscribeToSystemEvent(EVENT_ID.EVENT_SimStart, "SimStart")
        P3D_simconnect.SubscribeToSystemEvent(EVENT_ID.EVENT_SimStop, "SimStop")
        P3D_simconnect.SubscribeToSystemEvent(EVENT_ID.EVENT_Pause, "Pause")
        P3D_simconnect.SubscribeToSystemEvent(EVENT_ID.EVENT_Crashed, "Crashed")
        P3D_simconnect.SubscribeToSystemEvent(EVENT_ID.SYSTEM_OBJECT_ADDED, "ObjectAdded")

        ' Adds the in-simulator menu. Selecting an item sends its EVENT_ID to
        ' simconnect_OnRecvEvent.
        P3D_simconnect.MenuAddItem("XBirds", EVENT_ID.Menu_MAINMENU, 0)
        P3D_simconnect.MenuAddSubItem(EVENT_ID.Menu_MAINMENU, "Start XBirds Autogen", EVENT_ID.Menu_SubSTARTSTOP, 0)
        P3D_simconnect.MenuAddSubItem(EVENT_ID.Menu_MAINMENU, "Show XBirds", EVENT_ID.Menu_SubSHOW, 0)
    End Sub

    ''' <summary>
    ''' Sub-items are deleted before their parent item, in the reverse of the order they were added.
    ''' </summary>
    Public Sub Clean_Menu()
        P3D_simconnect.MenuDeleteSubItem(EVENT_ID.Menu_MAINMENU, EVENT_ID.Menu_SubSHOW)
        P3D_simconnect.MenuDeleteSubItem(EVENT_ID.Menu_MAINMENU, EVENT_ID.Menu_SubSTARTSTOP)
        P3D_simconnect.MenuDeleteItem(EVENT_ID.Menu_MAINMENU)
    End Sub

    ''' <summary>
    ''' Dispatches menu selections, the custom MoveBirds event and simulator system events.
    ''' </summary>
    Private Sub simconnect_OnRecvEvent(ByVal sender As SimConnect _
                                      , ByVal data As SIMCONNECT_RECV_EVENT)
        Select Case data.uEventID
            Case EVENT_ID.Menu_SubSTARTSTOP
                BirdsOn = Not BirdsOn
                ' SimConnect menu text cannot be edited in place, so the start/stop item is
                ' deleted and re-added under the same ID with the new caption.
                P3D_simconnect.MenuDeleteSubItem(EVENT_ID.Menu_MAINMENU, EVENT_ID.Menu_SubSTARTSTOP)
                If BirdsOn Then
                    GetTimeFactor()
                    P3D_simconnect.MenuAddSubItem(EVENT_ID.Menu_MAINMENU, "Stop XBirds Autogen", EVENT_ID.Menu_SubSTARTSTOP, 0)
                    ' Pauses a running simulation while the objects are created. tmrWaitForIDs
                    ' later unpauses it because UnPauseAfterCreate is set.
                    If SimPaused = False Then
                        UnPauseAfterCreate = True
                        SimCon(EVENT_ID.EVENT_Pause)
                        DelayFor(1000)
                    End If

                    CreateAll()
                    ' CreateBirdsOn keeps the GetIDLarge branch watching whether the collected
                    ' count reaches TargetCount or needs a rescan.
                    CreateBirdsOn = True
                    tmrScanLarge.Enabled = True

                Else
                    P3D_simconnect.MenuAddSubItem(EVENT_ID.Menu_MAINMENU, "Start XBirds Autogen", EVENT_ID.Menu_SubSTARTSTOP, 0)
                    tmrInject.Enabled = False
                    RemoveAll()
                End If

            Case EVENT_ID.Menu_SubSHOW
                Me.Activate()
                Me.WindowState = FormWindowState.Normal
            Case EVENT_ID.EVENT_REQUEST_MOVEBIRDS
                MoveBirds()

            Case EVENT_ID.EVENT_SimStart
                SimOn = True
                lstSeq.Items.Add("Start")
                If BirdsOn Then tmrInject.Enabled = True

            Case EVENT_ID.EVENT_SimStop
                SimOn = False
                lstSeq.Items.Add("Stop")
                tmrInject.Enabled = False

            Case EVENT_ID.EVENT_Pause
                ' For the Pause system event dwData is 1 while paused. Any other value, including
                ' an echoed toggle, is treated as unpaused.
                If data.dwData = 1 Then
                    SimPaused = True
                Else
                    SimPaused = False
                End If

            Case EVENT_ID.EVENT_Crashed
                SimOn = False
                lstSeq.Items.Add("Crash")
                tmrInject.Enabled = False

        End Select

    End Sub

    ''' <summary>
    ''' Handles per-object data: the per-second user aircraft state and the one-time position
    ''' replies requested by MoveHemisphere.
    ''' </summary>
    Private Sub simconnect_OnRecvSimobjectData(sender As Microsoft.FlightSimulator.SimConnect.SimConnect, data As Microsoft.FlightSimulator.SimConnect.SIMCONNECT_RECV_SIMOBJECT_DATA)

        Select Case CType(data.dwRequestID, DATA_REQUEST_ID)
            Case DATA_REQUEST_ID.REQUEST_ID_0
                ACPos = CType(data.dwData(0), StructPos)
                ' Releases a deferred injection once the aircraft is at or above HS_AltStart with
                ' birds switched on.
                If AGLTrigger And ACPos.AC_AGL >= HS_AltStart.Value And BirdsOn Then
                    tmrInject.Enabled = True
                    AGLTrigger = False
                End If
                ' Landing re-arms the height wait and stops injection, but only when a start
                ' height above zero is set.
                If ACPos.sim_on_ground And Not AGLTrigger And HS_AltStart.Value > 0 Then
                    AGLTrigger = True
                    tmrInject.Enabled = False
                End If
            Case DATA_REQUEST_ID.REQUEST_ID_GetIDPosition

                Dim devPos = CType(data.dwData(0), XYZPBH)
                Dim BirdID As Integer = data.dwObjectID

                ' FrontHemisphere gets the bird's longitude and latitude offsets from the
                ' aircraft, in radians. A bird that fails the test is parked at latitude 0,
                ' longitude 0 and 100 ft, keeping its heading, bank and pitch.
                If FrontHemisphere(devPos.AC_long - ACPos.AC_long, devPos.AC_lat - ACPos.AC_lat) = False Then
                    devPos.AC_lat = 0
                    devPos.AC_long = 0
                    devPos.AC_alt = 100
                    P3D_simconnect.SetDataOnSimObject(DEFTITLE.XYZPBH, BirdID, SIMCONNECT_DATA_SET_FLAG.DEFAULT, devPos)

                    ' The LookUp entry tells which table and slot this object occupies, so both of
                    ' its range flags can be set to out of range.
                    Dim bird = LookUp(data.dwObjectID - LookUpLow).FBird
                    Dim birdtype = LookUp(data.dwObjectID - LookUpLow).BirdTypeNum
                    Dim birdcount = LookUp(data.dwObjectID - LookUpLow).BirdCounter

                    If bird = 0 Then
                        NFBird(birdtype, birdcount).OutRange_Scan1 = True
                        NFBird(birdtype, birdcount).OutRange_Scan2 = True

                    Else
                        FBird(birdtype, birdcount).OutRange_Scan1 = True
                        FBird(birdtype, birdcount).OutRange_Scan2 = True

                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Handles replies to the radius requests. Each reply carries one object's category and title,
    ''' so every handler branch runs once per object.
    ''' </summary>
    Private Sub simconnect_OnRecvSimobjectDataByType(sender As Microsoft.FlightSimulator.SimConnect.SimConnect, data As Microsoft.FlightSimulator.SimConnect.SIMCONNECT_RECV_SIMOBJECT_DATA_BYTYPE)
        Dim sc As Integer
        Dim ACtraffic As StructACTitle
        Dim ACBird As StructACTitle
        Dim ACWithin As StructACTitle
        Dim BirdCounter As Integer
        Dim FBirdtmp As Integer
        Dim BirdType As Integer

        Select Case CType(data.dwRequestID, DATA_REQUEST_ID)

            Case DATA_REQUEST_ID.REQUEST_ID_GetIDSmall
                ACtraffic = CType(data.dwData(0), StructACTitle)

                ' Used to find the ID of an object whose title matches the one selected in
                ' cboCreate.
                If ACtraffic.title = cboCreate.Text Then
                    txtDevID.Text = data.dwObjectID
                End If

            Case DATA_REQUEST_ID.REQUEST_ID_GetNewIDs
                ACBird = CType(data.dwData(0), StructACTitle)

                ' Only titles beginning with "aix" are counted as birds; other boats in the radius
                ' are ignored.
                If ACBird.title.StartsWith("aix") Then

                    ' The character at index 6 is converted to a number and shifted by one, so
                    ' digit "0" becomes type slot 1. Slot 0 stays free, which matches the 1-based
                    ' loops in MoveBirds.
                    sc = ACBird.title.Substring(6, 1) + 1

                    ' The first ID received becomes the base. Every later entry is stored at its
                    ' ID minus this base, so with a base of 500, ID 503 goes to LookUp(3).
                    If LookUpLow = -1 Then LookUpLow = data.dwObjectID
                    LookUpCount += 1

                    ' A "0" at index 5 files the bird in the NF tables; any other character files
                    ' it in the F tables. LookUp.FBird records which, as 0 or 1.
                    If ACBird.title.Substring(5, 1) = "0" Then
                        NFBirdCounter(sc) += 1
                        NFBird(sc, NFBirdCounter(sc)).ID = data.dwObjectID

                        LookUp(data.dwObjectID - LookUpLow).FBird = 0
                        LookUp(data.dwObjectID - LookUpLow).BirdTypeNum = sc
                        LookUp(data.dwObjectID - LookUpLow).BirdCounter = NFBirdCounter(sc)

                    Else
                        FBirdCounter(sc) = FBirdCounter(sc) + 1
                        FBird(sc, FBirdCounter(sc)).ID = data.dwObjectID

                        LookUp(data.dwObjectID - LookUpLow).FBird = 1
                        LookUp(data.dwObjectID - LookUpLow).BirdTypeNum = sc
                        LookUp(data.dwObjectID - LookUpLow).BirdCounter = FBirdCounter(sc)

                    End If

                    lblLookStart.Text = LookUpLow
                    lblLookCount.Text = LookUpCount

                End If

            ' Range scan reply. A bird found within HS_RecycleDist has the flag of the current
            ' scan cleared; flags set by ClearScan or MoveBirds stay set for birds that did not
            ' answer.
            Case DATA_REQUEST_ID.REQUEST_ID_GetIDLarge
                ACWithin = CType(data.dwData(0), StructACTitle)

                If ACWithin.title.StartsWith("aix") Then

                    WithinRangeCount += 1

                    FBirdtmp = LookUp(data.dwObjectID - LookUpLow).FBird
                    BirdCounter = LookUp(data.dwObjectID - LookUpLow).BirdCounter
                    BirdType = LookUp(data.dwObjectID - LookUpLow).BirdTypeNum

                    If FBirdtmp = 0 Then
                        If Scan1InUse Then
                            NFBird(BirdType, BirdCounter).OutRange_Scan2 = False
                        Else
                            NFBird(BirdType, BirdCounter).OutRange_Scan1 = False
                        End If
                    Else
                        If Scan1InUse Then
                            FBird(BirdType, BirdCounter).OutRange_Scan2 = False
                        Else
                            FBird(BirdType, BirdCounter).OutRange_Scan1 = False
                        End If
                    End If

                End If

                lblWithinRange.Text = WithinRangeCount
                ' Share of collected birds in range. For example, 150 replies out of 600 collected
                ' shows 0.25.
                lblRangePercent.Text = Math.Round(WithinRangeCount / LookUpCount, 2)
                lblLastScan.Text = "Last Scan : " & Format(Now, "hh:mm:ss")

                ' Creation is considered complete once the collected count equals TargetCount.
                If LookUpCount = TargetCount Then
                    CreateBirdsOn = False
                End If

                ' If nothing was collected while creation is still pending, the ID scan is
                ' repeated up to two times. The second retry also clears CreateBirdsOn, so no
                ' third retry follows.
                If CreateBirdsOn And LookUpCount = 0 And Retries < 2 Then
                    Retries += 1
                    If Retries = 2 Then CreateBirdsOn = False
                    tmrScanIDs.Enabled = True
                End If

            ' Counts birds found by a user-triggered radius scan. customcount is not reset here,
            ' so the caller must zero it before requesting.
            Case DATA_REQUEST_ID.REQUEST_ID_GetIDCustom
                ACWithin = CType(data.dwData(0), StructACTitle)
                If ACWithin.title.StartsWith("aix") Then
                    customcount += 1
                End If
                lblScanReturn.Text = customcount & " birds in radius"
        End Select


    End Sub

    ''' <summary>
    ''' Fires for each object added while subscribed to ObjectAdded. dwData carries the new object's
    ''' ID.
    ''' </summary>
    Private Sub simconnect_OnRecvEventObjectAddremove(ByVal sender As SimConnect _
                                    , ByVal data As SIMCONNECT_RECV_EVENT_OBJECT_ADDREMOVE)


        Dim AIID As Integer = data.dwData

        ' During a single injection, the new object is taken off AI control, switched to slew and
        ' given a forward slew value of 400.
        If InjectSingle Then
            P3D_simconnect.AIReleaseControl(AIID, EVENT_ID.EVENT_REQUEST_AI_RELEASE)
            P3D_simconnect.TransmitClientEvent(AIID, EVENT_ID.EVENT_REQUEST_AI_SET_SLEW, 1, EventGroupID.Group1, SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)

            P3D_simconnect.TransmitClientEvent(AIID, EVENT_ID.EVENT_REQUEST_SET_SLEW_AHEAD, 400, EventGroupID.Group1, SIMCONNECT_EVENT_FLAG.DEFAULT)

        End If

    End Sub

    ''' <summary>
    ''' Sends a mapped client event to the user aircraft (object 0). With NoNotification the event
    ''' is removed from the notification group around the transmit and re-added afterwards, so this
    ''' form does not receive its own event back.
    ''' </summary>
    Public Sub SimCon(ByVal Event_ID_Enum As System.Enum, Optional ByVal NoNotification As Boolean = False)

        ' Any failing call is skipped and the next one still runs; this includes calls made when
        ' P3D_simconnect is Nothing.
        On Error Resume Next

        If NoNotification Then
            P3D_simconnect.RemoveClientEvent(InputGroupID.NotifiedGroup, Event_ID_Enum)
        End If

        P3D_simconnect.TransmitClientEvent(0, Event_ID_Enum, 0, EventGroupID.Group1, SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)

        If NoNotification Then
            P3D_simconnect.AddClientEventToNotificationGroup(InputGroupID.NotifiedGroup, Event_ID_Enum, True)
        End If
    End Sub

    Private Sub simconnect_OnRecvException(ByVal sender As SimConnect _
                                          , ByVal data As SIMCONNECT_RECV_EXCEPTION)

        ' Exception codes 1, 3 and 24 are ignored without a message. Any other code shows its
        ' number, shuts the connection down and exits the application.
        Select Case data.dwException
            Case 1
                Return
            Case 3
                Return
            Case 24
                Return
        End Select


        MsgBox("Simconnect Error " & data.dwException)

        Try
            If Not P3D_simconnect Is Nothing Then
                ' The input group is turned off and its priority lowered before Dispose, while the
                ' connection still accepts calls.
                P3D_simconnect.SetInputGroupState(InputGroupID.NotifiedGroup, SIMCONNECT_STATE.SIMCONNECT_STATE_OFF)
                P3D_simconnect.SetNotificationGroupPriority(InputGroupID.NotifiedGroup, SimConnect.SIMCONNECT_GROUP_PRIORITY_LOWEST)

                ConnectSimconnect.Text = "Simconnect Error" & vbNewLine & "Simconnect Disconnected" & "Click to Re-connect"
                ConnectSimconnect.BackColor = Color.Tomato
                lblClick.BackColor = Color.Tomato

                P3D_simconnect.Dispose()
                P3D_simconnect = Nothing
                Application.Exit()
            End If
        Catch ex As Exception
            Application.Exit()
        End Try

    End Sub


    ''' <summary>
    ''' When the simulator quits, the form updates its status and the process ends at once with End,
    ''' so no further code runs.
    ''' </summary>
    Private Sub simconnect_OnRecvQuit( _
            ByVal sender As SimConnect _
            , ByVal data As SIMCONNECT_RECV)

        If Not P3D_simconnect Is Nothing Then
            ConnectSimconnect.Text = "Simconnect Disconnected"
            ConnectSimconnect.BackColor = Color.Tomato
            lblClick.BackColor = Color.Tomato

            Application.Exit()
            End

        End If
    End Sub

    ''' <summary>
    ''' The connected status is shown only on this confirmation, not when the constructor succeeds.
    ''' </summary>
    Private Sub simconnect_OnRecvOpen( _
            ByVal sender As SimConnect _
            , ByVal data As SIMCONNECT_RECV_OPEN)
        ConnectSimconnect.Text = "Simconnect Connected"
        ConnectSimconnect.BackColor = Color.LimeGreen
        lblClick.BackColor = Color.LimeGreen


    End Sub

    ''' <summary>
    ''' Converts a longitude difference in degrees to east-west feet. The polynomial gives feet per
    ''' minute at latitude Lat, and that is multiplied by 60. At Lat 0 it is 6086.77 × 60, about
    ''' 365,206 ft per degree.
    ''' </summary>
    Function Long_to_FeetEW(ByVal valLong As Single, ByVal Lat As Single) As Single

        'Longitude is 69.172 for 1 degree at the equator and decreases the farther we get away from the equator.
        Dim scaleLong As Single

        'get ratio of long at lat xx for 1 degree at the equator..
        scaleLong = 6086.77334 + 0.211331373 * Lat - 0.938969132 * (Lat ^ 2) + 0.000500242477 * (Lat ^ 3) + 0.0000173187683 * (Lat ^ 4)
        Return valLong * 60 * scaleLong

    End Function

    ''' <summary>
    ''' Converts a latitude difference in degrees to north-south feet in the same way. At Lat 0 the
    ''' scale is 6046.33 × 60, about 362,780 ft per degree.
    ''' </summary>
    Function Lat_to_FeetNS(ByVal valLat As Single, ByVal Lat As Single) As Single

        'Lat is 69 miles in all places
        Dim scaleLat As Single

        'get ratio of lat at lat xx for 1 degree at the equator..
        scaleLat = 6046.32772 - 0.0630964976 * Lat + 0.024164732 * (Lat ^ 2) - 0.000167480593 * (Lat ^ 3) - 0.00000010750676 * (Lat ^ 4)
        Return valLat * 60 * scaleLat

    End Function

    ''' <summary>
    ''' Inverse of Long_to_FeetEW with the same polynomial. At Lat 0, 3000 ft gives 3000 / 6086.77 /
    ''' 60, about 0.00821 degrees of longitude.
    ''' </summary>
    Function FeetEW_to_Long(ByVal Feet As Single, ByVal Lat As Single) As Single
        'Longitude is 69.172 for 1 degree at the equator and decreases the farther we get away from the equator.
        Dim ScaleLong As Single

        'get ratio of long at lat xx for 1 degree at the equator..
        ScaleLong = 6086.77334 + 0.211331373 * Lat - 0.938969132 * (Lat ^ 2) + 0.000500242477 * (Lat ^ 3) + 0.0000173187683 * (Lat ^ 4)
        Return Feet / ScaleLong / 60

    End Function

    ''' <summary>
    ''' Inverse of Lat_to_FeetNS. Callers pass the absolute latitude in degrees, as CreateAll does.
    ''' </summary>
    Function FeetNS_to_Lat(ByVal Feet As Single, ByVal Lat As Single) As Single
        'Lat is 69 miles in all places
        Dim ScaleLat As Single

        'get ratio of lat at lat xx for 1 degree at the equator..
        ScaleLat = 6046.32772 - 0.0630964976 * Lat + 0.024164732 * (Lat ^ 2) - 0.000167480593 * (Lat ^ 3) - 0.00000010750676 * (Lat ^ 4)
        Return Feet / ScaleLat / 60

    End Function

    ''' <summary>
    ''' Creates every bird at one point 3000 ft from the aircraft, then starts tmrScanIDs to collect
    ''' their IDs. The objects do not answer the ID scan immediately, hence the delay before it.
    ''' </summary>
    Sub CreateAll()
        Dim BirdCounter As Integer
        Dim lat As Single
        Dim [long] As Single
        Dim pos As SIMCONNECT_DATA_INITPOSITION
        Dim dHeading As Single
        Dim RingHeight As Single
        Dim RingWidth As Single
        Dim NS As Single
        Dim EW As Single

        ' ACPos holds radians from the data definition, while the conversion helpers and
        ' SIMCONNECT_DATA_INITPOSITION use degrees.
        lat = ACPos.AC_lat * 180 / Math.PI
        [long] = ACPos.AC_long * 180 / Math.PI

        '---- CREATE RING -----
        dHeading = ACPos.AC_Heading + 3 * Math.PI / 4 'pointing F=0
        ' Sine gives the east component and cosine the north component of a bearing of heading
        ' plus 135°. At heading 0 that is about +2121 ft east and -2121 ft north.
        RingWidth = Math.Sin(dHeading) * 3000  'approx 1/2 Mile ahead
        RingHeight = Math.Cos(dHeading) * 3000

        EW = FeetEW_to_Long(RingWidth, Math.Abs(lat))
        ' NS is negated here and subtracted below, so the two signs cancel and a positive
        ' RingHeight moves the point north.
        NS = -FeetNS_to_Lat(RingHeight, Math.Abs(lat))

        pos.Latitude = lat - NS
        pos.Longitude = [long] + EW
        pos.Altitude = ACPos.AC_alt

        devLat = lat - NS
        devLong = [long] + EW

        lblDevLat.Text = devLat
        lblDevLong.Text = devLong

        ' Each F type gets 100 × CountMultiplier objects and each NF type 30 × CountMultiplier.
        ' With CountMultiplier 2, three F types and two NF types, that is 600 + 120 = 720 creation
        ' requests.
        For j = 1 To BirdCount_F
            'total number of ac created Approx number (Slider is MAX when reaches 500, but up to 7 types of birds)
            For b = 1 To 100 * CountMultiplier
                P3D_simconnect.AICreateSimulatedObject(BirdTypeF(j).Title, pos, DATA_REQUEST_ID.REQUEST_ID_AddObj)
            Next

        Next

        For j = 1 To BirdCount_NF
            For b = 1 To 30 * CountMultiplier 'total number of ac created
                P3D_simconnect.AICreateSimulatedObject(BirdTypeNF(j).Title, pos, DATA_REQUEST_ID.REQUEST_ID_AddObj)

            Next

        Next
        DelayFor(2000)
        tmrScanIDs.Enabled = True

    End Sub

    ''' <summary>
    ''' Parks every collected bird at latitude 0, longitude 0 and 50 ft, with heading, bank and
    ''' pitch at zero. It then marks every F and NF slot as out of range in both scans.
    ''' </summary>
    Sub MoveBirds()
        Dim pos As XYZPBH
        Dim Bird As Integer
        Dim FB As Integer

        pos.AC_lat = 0
        pos.AC_long = 0

        pos.AC_alt = 50

        For b = 0 To LookUpCount - 1
            ' A BirdTypeNum above zero marks a filled LookUp entry, and b plus LookUpLow turns the
            ' index back into the object ID.
            If LookUp(b).BirdTypeNum > 0 Then
                ' Control is released and slew switched on before the position is written, so the
                ' placement is not taken over by AI movement.
                P3D_simconnect.AIReleaseControl(b + LookUpLow, EVENT_ID.EVENT_REQUEST_AI_RELEASE)
                P3D_simconnect.TransmitClientEvent(b + LookUpLow, EVENT_ID.EVENT_REQUEST_AI_SET_SLEW, 1, EventGroupID.Group1, SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)
                P3D_simconnect.SetDataOnSimObject(DEFTITLE.XYZPBH, b + LookUpLow, SIMCONNECT_DATA_SET_FLAG.DEFAULT, pos)
            End If
        Next

        ' Covers type slots 1 to 10 and as many birds per type as CreateAll creates per type.
        For FB = 1 To 10
            For Bird = 1 To 100 * CountMultiplier
                FBird(FB, Bird).OutRange_Scan1 = True
                FBird(FB, Bird).OutRange_Scan2 = True
            Next
        Next

        For FB = 1 To 10
            For Bird = 1 To 30 * CountMultiplier
                NFBird(FB, Bird).OutRange_Scan1 = True
                NFBird(FB, Bird).OutRange_Scan2 = True
            Next
        Next

    End Sub

    ''' <summary>
    ''' Requests each collected bird's position once. The replies go to the REQUEST_ID_GetIDPosition
    ''' branch, which parks birds that fail the FrontHemisphere test.
    ''' </summary>
    Sub MoveHemisphere()
        Dim pos As XYZPBH

        pos.AC_lat = 0
        pos.AC_long = 0

        pos.AC_alt = 50

        For b = 0 To LookUpCount - 1
            If LookUp(b).BirdTypeNum > 0 _
            Then P3D_simconnect.RequestDataOnSimObject(DATA_REQUEST_ID.REQUEST_ID_GetIDPosition, DEFTITLE.XYZPBH, b + LookUpLow, SIMCONNECT_PERIOD.ONCE,
                       SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, 0, 0, 0)
        Next

    End Sub

    ''' <summary>
    ''' Loops over real object IDs and converts each one back to its LookUp index to skip empty
    ''' entries.
    ''' </summary>
    Sub RemoveAll()
        For b = LookUpLow To LookUpLow + LookUpCount - 1
            If LookUp(b - LookUpLow).BirdTypeNum > 0 Then RemoveObj(b)
        Next

    End Sub

    ''' <summary>
    ''' TimeFactor is 1 by day or whenever chkBirdsNight is checked, 0.3 at dawn or dusk, and 0 at
    ''' night. Any other generaltime value leaves it unchanged.
    ''' </summary>
    Sub GetTimeFactor()
        If chkBirdsNight.Checked Then
            TimeFactor = 1
        Else
            Select Case ACPos.generaltime
                Case TimeOfDay.Day
                    TimeFactor = 1
                Case TimeOfDay.DawnDusk
                    TimeFactor = 0.3
                Case TimeOfDay.Night
                    TimeFactor = 0
            End Select

        End If


    End Sub

End Class
