' Places bird objects ahead of the user aircraft through SimConnect and keeps the settings and
' bird type lists they depend on. On each inject tick, PositionBirds projects a point along the
' aircraft's ground track and picks a bird type and count. It claims free object IDs through
' GetIDList, moves those objects to scattered positions and then sends them slew-ahead events.
' GetIDList reads per-object out-of-range flags, which ClearScan sets and GetIDList clears, and it
' counts empty claims toward MoveHemisphere. LoadPref and SavePref keep the slider settings in
' XBirds.CFG under RunPath, and ScanSimObjects fills the flocking and non-flocking title lists
' from sim.cfg files.
Imports System.IO
Imports System.Text
Imports Microsoft.FlightSimulator.SimConnect
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One inject tick: either creates a single object from cboCreate (InjectSingle) or repositions
    ''' a random group of existing birds, maybe adds an eight-bird formation, and then sets a random
    ''' interval for the next tick.
    ''' </summary>
    Public Sub PositionBirds()

        Dim TF As Single
        Dim alt, TargetLong, TargetLat As Single
        Dim heading As Single
        Dim dist As Single
        Dim NextPosE, NextPosN As Single
        Dim nX, nY, VVelocity As Single
        Dim deltaBank As Single
        Dim slewCount, idx As Integer
        Dim slewDelay As Integer
        Dim latOffset, longOffset, altOffset As Single
        Dim BirdType, hDelta, vDelta, latScatter, longScatter, CFrequency As Single
        Dim BirdName As String

        Dim NewPos As XYZPBH
        Dim PosData As SIMCONNECT_DATA_INITPOSITION
        Dim isFlockBird As Boolean

        'New variables
        Dim cc, cc1 As Integer
        Dim BB, B1, B2, B3, B4 As Single
        Dim hPS, hHD As Single

        slewDelay = 16

        'Time of day factor
        If TimeFactor = 0 Then
            Exit Sub
        ElseIf ACPos.AC_alt < HS_AltConst.Value Then
            ' TF fades from 1 to 0 between the two altitude sliders. For example, with 1000 and
            ' 3000 and the aircraft at 2000, TF = 1 - 1000/2000 = 0.5. At exactly HS_AltEnd no
            ' branch matches, so TF keeps its initial 0.
            TF = 1
        ElseIf ACPos.AC_alt >= HS_AltConst.Value And ACPos.AC_alt < HS_AltEnd.Value Then
            TF = 1 - (ACPos.AC_alt - HS_AltConst.Value) / (HS_AltEnd.Value - HS_AltConst.Value)
        ElseIf ACPos.AC_alt > HS_AltEnd.Value Then
            TF = 0
        End If


        ' ACPos holds latitude and longitude in radians. They are converted to degrees here and
        ' back to radians when written into NewPos.
        TargetLat = ACPos.AC_lat * 180 / Math.PI 'Current AC Latitude
        TargetLong = ACPos.AC_long * 180 / Math.PI 'Current AC Longitude
        ' GetHeading returns radians measured from north, so sin and cos below give the east and
        ' north parts.
        heading = GetHeading() 'rad Current AC Heading based on velocity vector

        'Distance from refrence point to inject point
        If Not InjectSingle Then
            ' The creation distance is entered in meters (CreationDistm) and converted to feet
            ' here.
            dist = HS_CreateDist.Value / 0.3048
        Else
            dist = 120
        End If

        'Calculated distance number of simulation time ticks
        '(Altitude * lead factor) added to AC altitude to account for the time differnce
        'between the simulator positioning and the aircraft position.
        If ACPos.sim_on_ground = False And ACPos.AC_ASI > 0 Then
            ' ASI in knots times 6076/3600 gives feet per second, so slewDelay is the seconds
            ' needed to cover dist. For example, 1000 ft at 120 kt is 1000/202.5, about 4.94,
            ' stored as the Integer 5. Vertical speed times that time raises or lowers the inject
            ' altitude to where the aircraft will be.
            slewDelay = dist / (ACPos.AC_ASI * 6076 / 3600)
            VVelocity = ACPos.AC_VWorldY * slewDelay 'This assignment accounts for the combination of vertical velocity * simulation slew factor * time difference
        Else
            VVelocity = 0
        End If


        NextPosE = dist * Math.Sin(heading)
        NextPosN = dist * Math.Cos(heading)

        ' The offsets are converted using the absolute latitude. nX is negated here and subtracted
        ' below, so the net effect adds the north offset to TargetLat.
        nY = FeetEW_to_Long(NextPosE, Math.Abs(TargetLat))
        nX = -FeetNS_to_Lat(NextPosN, Math.Abs(TargetLat))

        TargetLong = TargetLong + nY
        TargetLat = TargetLat - nX
        alt = ACPos.AC_alt + VVelocity

        If InjectSingle = True Then
            PosData.Latitude = TargetLat
            PosData.Longitude = TargetLong
            PosData.Altitude = alt
            PosData.Pitch = 0
            PosData.Bank = 0
            PosData.OnGround = 0
            PosData.Airspeed = 0
            PosData.Heading = 0

            ' devLat and devLong record the last inject point, in degrees.
            devLong = TargetLong
            devLat = TargetLat

            P3D_simconnect.AICreateSimulatedObject(cboCreate.Text, PosData, DATA_REQUEST_ID.REQUEST_ID_AddObj)
        Else
            ' One slew rate between 450 and 700 is shared by every bird moved in this tick.
            Bird_Slew = Rnd() * 250 + 450
            ' From here on, heading is in degrees (RndHeading), not the radians used for the
            ' projection above.
            heading = RndHeading() 'Pointed away from aircraft

            'Calculate a random number of birds to re-position
            slewCount = Int((Rnd() ^ Bias) * HS_Count.Value * TF * TimeFactor) + 1

            'Set up variables to start with population loop
            If slewCount < 3 Then
                ' slewCount above is Int((Rnd^Bias) * HS_Count * TF * TimeFactor) + 1, so it is at
                ' least 1. For example, with Bias 2, Rnd 0.5, count 20 and both factors 1, it is
                ' Int(5) + 1 = 6. Fewer than 3 birds draw a non-flocking type; more draw a
                ' flocking type from 1 to BirdCount_F.
                BirdType = Int((Rnd() * BirdCount_NF)) + 1
                BirdName = (BirdTypeNF(BirdType).Title)
                isFlockBird = False
            Else
                BirdType = Int(Rnd() * BirdCount_F) + 1
                BirdName = BirdTypeF(BirdType).Title
                isFlockBird = True
            End If

            'Calculate random in flight (Scattering) variables
            hDelta = HS_HScatter.Value / 0.3048
            ' Horizontal scatter is converted from meters to feet and then to degree spans.
            ' Vertical scatter is used as entered.
            latScatter = FeetNS_to_Lat(hDelta, ACPos.AC_lat)
            longScatter = FeetEW_to_Long(hDelta, ACPos.AC_lat)
            vDelta = HS_VScatter.Value

            'Loop through all the set of identifed special fx birds for a particular group (species) and initialize
            'their initial poisitions.
            'All variables are defined i.e. heading, pitch, bank, Lat, Long, alt and VerticalSpeed
            If slewCount > 0 Then
                ' GetIDList may find fewer free objects than requested, so its return value
                ' replaces slewCount and bounds the loops below.
                slewCount = GetIDList(isFlockBird, BirdType, slewCount)
            End If


            For idx = 1 To slewCount
                ' latScatter and longScatter are full scatter spans in degrees, so each offset is
                ' uniform within half of that span on either side.
                latOffset = Rnd() * latScatter - latScatter / 2 'The inject position is selected
                longOffset = Rnd() * longScatter - longScatter / 2
                altOffset = Rnd() * vDelta - vDelta / 2
                ' Each bird gets its own random bank from -50 to 50 but shares the heading chosen
                ' above.
                deltaBank = Rnd() * 100 - 50
                NewPos.AC_heading = heading
                NewPos.AC_pitch = 0
                NewPos.AC_bank = deltaBank
                NewPos.AC_lat = (TargetLat + latOffset) * Math.PI / 180
                NewPos.AC_long = (TargetLong + longOffset) * Math.PI / 180
                NewPos.AC_alt = alt + altOffset

                devLong = TargetLong + longOffset
                devLat = TargetLat + latOffset
                ' The labels end up showing only the last bird placed.
                lblDevLat.Text = devLat
                lblDevLong.Text = devLong

                ' A zero entry in IDList is treated as no object and skipped.
                If IDList(idx) > 0 Then
                    P3D_simconnect.SetDataOnSimObject(DEFTITLE.XYZPBH, IDList(idx), SIMCONNECT_DATA_SET_FLAG.DEFAULT, NewPos)
                End If
            Next

            ' Every bird in the group is positioned first, and only then are slew-ahead events
            ' sent.
            For idx = 1 To slewCount
                If IDList(idx) > 0 Then
                    P3D_simconnect.TransmitClientEvent(IDList(idx), EVENT_ID.EVENT_REQUEST_SET_SLEW_AHEAD, Bird_Slew, EventGroupID.Group1, SIMCONNECT_EVENT_FLAG.DEFAULT)
                End If
            Next

            'CalculaTe count buffer factor based on user input "Bias" slider.
            'Returns 0.7 for a factor of zero (0) to 0.6 for a factor of 1 (max)
            'In short, as the Bias slider increases the cc buffer factor decreases
            CFrequency = -0.1 * HS_CountBias.Value + 0.7
            ' The cap only acts for a slider value below -3. For slider values from 0 to 1 the
            ' factor stays between 0.6 and 0.7, so with TF and TimeFactor at 1, a formation is
            ' added on about 70% of ticks or fewer.
            If CFrequency > 1 Then
                CFrequency = 1
            End If


            'Distribute a single non-flocking bird into the population of flocking birds
            'If there is one, 1 out of 1 time
            'If there are 100 out 1-in-100 time
            If Rnd() < (TF * TimeFactor * CFrequency) Then
                'Select a random bird type from the flocking list
                BirdType = Int(Rnd() * BirdCount_F) + 1
                BirdName = BirdTypeF(BirdType).Title

                'The inject position is selected
                latOffset = Rnd() * latScatter - latScatter / 2
                longOffset = Rnd() * longScatter - longScatter / 2
                altOffset = Rnd() * vDelta - vDelta / 2

                ' Unlike the group loop, the offsets change TargetLat, TargetLong and alt
                ' themselves, so the formation below is centred on the shifted point.
                TargetLat = TargetLat + latOffset
                TargetLong = TargetLong + longOffset
                alt = alt + altOffset

                NewPos.AC_lat = TargetLat * Math.PI / 180
                NewPos.AC_long = TargetLong * Math.PI / 180
                NewPos.AC_alt = alt
                NewPos.AC_pitch = 0
                NewPos.AC_bank = 0
                ' The formation's heading is random in degrees, and the wing angles below are
                ' measured from it.
                NewPos.AC_heading = RndHeading()

                'Calculate inject point left 160 degrees from aircraft heading
                hPS = NewPos.AC_heading + 160
                ' The wings trail back at 160 and 200 degrees from the formation heading, 20
                ' degrees either side of its reverse. For example, a heading of 250 gives 410,
                ' wrapped to 50, and 450, wrapped to 90.
                If hPS > 360 Then
                    hPS = hPS - 360
                End If

                'Calculate inject point right 200 degrees from aircraft heading
                hHD = NewPos.AC_heading + 200
                If hHD > 360 Then
                    hHD = hHD - 360
                End If

                'Calculate inject points for both wings
                BB = 7 'Bird Box dimension width
                ' CalcDelta returns its result in the shared deltaLat and deltaLong fields. Each
                ' result must be copied into B1 to B4 before the next call overwrites it.
                CalcDelta(BB, hPS, ACPos.AC_lat)
                B1 = deltaLat 'Latitude bias from current position used to calculate rotated position
                B2 = deltaLong 'Longitude bias from current position used to calculate rotated position

                CalcDelta(BB, hHD, ACPos.AC_lat)
                B3 = deltaLat 'Latitude bias from current position used to calculate rotated position
                B4 = deltaLong 'Longitude bias from current position used to calculate rotated position

                ' Eight IDs cover one lead bird, four on the left wing and three on the right.
                ' They are used from the highest index down, and cc1 keeps the total for the slew
                ' loop.
                cc = GetIDList(True, BirdType, 8)

                'Place bird in the is flocking position
                cc1 = cc
                If IDList(cc) > 0 Then
                    P3D_simconnect.SetDataOnSimObject(DEFTITLE.XYZPBH, IDList(cc), SIMCONNECT_DATA_SET_FLAG.DEFAULT, NewPos)
                    cc -= 1
                End If

                For idx = 1 To 4
                    ' Each left-wing bird sits one more 7-foot step out and 2 more feet lower (-2,
                    ' -4, -6, -8). The loop stops once cc reaches 0 and no claimed IDs remain.
                    NewPos.AC_lat = (TargetLat + idx * B1) * Math.PI / 180
                    NewPos.AC_long = (TargetLong + idx * B2) * Math.PI / 180
                    NewPos.AC_alt = alt - 2 * idx

                    If IDList(cc) > 0 Then
                        P3D_simconnect.SetDataOnSimObject(DEFTITLE.XYZPBH, IDList(cc), SIMCONNECT_DATA_SET_FLAG.DEFAULT, NewPos)
                        cc -= 1
                        If cc = 0 Then
                            Exit For
                        End If
                    End If

                Next

                For idx = 1 To 3
                    ' Right-wing birds step out along the other angle and climb 2 feet per step
                    ' (+2, +4, +6).
                    NewPos.AC_lat = (TargetLat + idx * B3) * Math.PI / 180
                    NewPos.AC_long = (TargetLong + idx * B4) * Math.PI / 180
                    NewPos.AC_alt = alt + 2 * idx

                    If IDList(cc) > 0 Then
                        P3D_simconnect.SetDataOnSimObject(DEFTITLE.XYZPBH, IDList(cc), SIMCONNECT_DATA_SET_FLAG.DEFAULT, NewPos)
                        cc -= 1
                        If cc = 0 Then
                            Exit For
                        End If
                    End If

                Next

                ' The slew event goes to every claimed index, from 1 to cc1, after the whole
                ' formation is placed.
                For idx = 1 To cc1
                    If IDList(idx) > 0 Then
                        P3D_simconnect.TransmitClientEvent(IDList(idx), EVENT_ID.EVENT_REQUEST_SET_SLEW_AHEAD, Bird_Slew, EventGroupID.Group1, SIMCONNECT_EVENT_FLAG.DEFAULT)
                    End If
                Next

            End If

            ' Frequency is in seconds. A value of 10 gives a next interval between 1 and 10000 ms.
            tmrInject.Interval = Math.Max(1, CInt(Rnd() * HS_Frequency.Value * 1000))
        End If
    End Sub

    ''' <summary>
    ''' Copies up to RequestedBirdCount IDs of the given type into IDList, starting at index 1, from
    ''' objects flagged out of range in the scan set chosen by Scan1InUse. Flocking types are
    ''' searched over 100*CountMultiplier slots and non-flocking over 30*CountMultiplier. Each
    ''' picked object has both flags cleared, so it is not handed out again until a later ClearScan
    ''' marks it. Returns the number found.
    ''' </summary>
    Public Function GetIDList(ByVal FlockBird As Boolean, ByVal BirdType As Integer, ByVal RequestedBirdCount As Integer) As Integer

        Dim slewCount, indexMax, idx As Integer

        lstGetIDs.Items.Clear()

        If FlockBird = True Then
            slewCount = 0
            indexMax = 100 * CountMultiplier
            For idx = 1 To indexMax
                ' And binds tighter than Or, so this reads as (Scan1InUse and Scan1 flag) or (not
                ' Scan1InUse and Scan2 flag).
                If Scan1InUse = True And FBird(BirdType, idx).OutRange_Scan1 = True _
                    Or Scan1InUse = False And FBird(BirdType, idx).OutRange_Scan2 = True Then
                    slewCount += 1
                    IDList(slewCount) = FBird(BirdType, idx).ID
                    lstGetIDs.Items.Add(FBird(BirdType, idx).ID)

                    FBird(BirdType, idx).OutRange_Scan1 = False
                    FBird(BirdType, idx).OutRange_Scan2 = False

                    'Count determined
                    If (slewCount = RequestedBirdCount) Then
                        Exit For
                    End If
                End If
            Next
        Else
            slewCount = 0
            indexMax = 30 * CountMultiplier
            For idx = 1 To indexMax
                If Scan1InUse = True And NFBird(BirdType, idx).OutRange_Scan1 = True _
                    Or Scan1InUse = False And NFBird(BirdType, idx).OutRange_Scan2 = True Then
                    slewCount += 1
                    IDList(slewCount) = NFBird(BirdType, idx).ID
                    lstGetIDs.Items.Add(NFBird(BirdType, idx).ID)
                    NFBird(BirdType, idx).OutRange_Scan1 = False
                    NFBird(BirdType, idx).OutRange_Scan2 = False

                    'Count determined
                    If (slewCount = RequestedBirdCount) Then
                        Exit For
                    End If
                End If
            Next
        End If

        GetIDList = slewCount

        ' Consecutive empty results, while the checkbox is on, count toward HS_ResetRadius. With a
        ' value of 5, the fifth empty call in a row calls MoveHemisphere. Any success, or the
        ' checkbox being off, resets the count.
        If slewCount = 0 And chkResetRadius.Checked = True Then
            FailInjectCount += 1
            If FailInjectCount >= HS_ResetRadius.Value Then
                MoveHemisphere()
            End If
        Else
            FailInjectCount = 0
        End If

        lblGetBirds.Text = slewCount & " / " & RequestedBirdCount

    End Function

    ''' <summary>
    ''' Ground-track heading in radians, from 0 to 2*pi, taken from the horizontal world velocity,
    ''' with X as east and Z as north. At a speed of 3 or below it returns AC_Heading instead.
    ''' </summary>
    Public Function GetHeading() As Single

        Dim Speed As Single
        Dim oldHeading As Single

        Speed = (ACPos.AC_VWorldX ^ 2 + ACPos.AC_VWorldZ ^ 2) ^ 0.5
        If Speed > 3 Then

            ' Atan of X/Z plus pi when Z is negative acts as a full-circle arctangent. For
            ' example, X=0 and Z=-10 gives 0 + pi, which is south. When Z is 0, floating-point
            ' division gives infinity and Atan gives plus or minus pi/2.
            oldHeading = Math.Atan(ACPos.AC_VWorldX / ACPos.AC_VWorldZ)
            If ACPos.AC_VWorldZ < 0 Then
                oldHeading += Math.PI
            End If
            If oldHeading < 0 Then
                oldHeading += Math.PI * 2
            End If
            Return oldHeading
        Else
            Return ACPos.AC_Heading
        End If

    End Function

    ''' <summary>
    ''' True when the bearing of the east/north offset lies strictly within 90 degrees of
    ''' AC_Heading. For example, with heading 0 and offset (-5, 5), the bearing 7*pi/4 wraps to
    ''' -pi/4, which is in front. A zero offset gives 0/0, which is NaN, and every comparison fails,
    ''' so the result is False.
    ''' </summary>
    Public Function FrontHemisphere(ByVal deltaE As Single, ByVal deltaN As Single) As Boolean

        Dim BirdHeading As Single
        Dim ACHeadingPlus As Single

        BirdHeading = Math.Atan(deltaE / deltaN)
        If deltaN < 0 Then
            BirdHeading = BirdHeading + Math.PI
        End If


        If BirdHeading < 0 Then
            BirdHeading = BirdHeading + Math.PI * 2
        End If

        'use next statement if a reduced field of view is required
        ACHeadingPlus = BirdHeading - ACPos.AC_Heading
        If ACHeadingPlus > Math.PI Then
            ACHeadingPlus -= Math.PI * 2
        ElseIf ACHeadingPlus < -Math.PI Then
            ACHeadingPlus += Math.PI * 2
        End If

        If ACHeadingPlus < Math.PI / 2 And ACHeadingPlus > (-Math.PI / 2) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns a heading in degrees from 0 to below 360. It is the aircraft heading plus a random
    ''' spread of plus or minus HS_HeadingScatter, turned by 180 with probability WF.
    ''' </summary>
    Public Function RndHeading() As Single

        Dim hDA, WF As Single

        'Range is now 0.5 to 1.0
        WF = -0.0083 * ACPos.AC_ASI + 1.33
        ' WF = 1.33 - 0.0083*ASI. At 100 kt it is 0.5, the floor. Below about 40 kt it reaches 1
        ' or more, so the 180-degree turn always happens.
        If WF < 0.5 Then WF = 0.5

        hDA = -HS_HeadingScatter.Value + Rnd() * HS_HeadingScatter.Value * 2

        If Rnd() < WF Then
            hDA += 180
        End If

        If hDA = 360 Then hDA = 0
        If hDA < 0 Then hDA += 360

        ' The aircraft heading is in radians and is converted here. A single wrap is enough
        ' because hDA was brought into 0 to 360 just before.
        hDA = hDA + (ACPos.AC_Heading * 180 / Math.PI)

        If hDA >= 360 Then hDA -= 360

        txtHeading.Text = hDA
        Return hDA

    End Function

    ''' <summary>
    ''' Resolves a distance in feet along a bearing in degrees into degree offsets, converted at
    ''' ACPos.AC_lat, and stores them in deltaLat and deltaLong for the caller to read. It always
    ''' returns True.
    ''' </summary>
    Public Function CalcDelta(ByVal distanceFeet As Single, ByVal angleDeg As Single, ByVal LatDeg As Single) As Boolean
        Dim NextPosE, NextPosN As Single

        NextPosE = distanceFeet * Math.Sin(angleDeg * Math.PI / 180)
        NextPosN = distanceFeet * Math.Cos(angleDeg * Math.PI / 180)
        deltaLong = FeetEW_to_Long(NextPosE, ACPos.AC_lat)
        deltaLat = FeetNS_to_Lat(NextPosN, ACPos.AC_lat)
        Return True

    End Function

    Public Sub RemoveObj(ByVal ObjectID As Integer)

        ' The outcome of the removal is reported back to SimConnect's handlers under
        ' REQUEST_ID_RemoveObj.
        P3D_simconnect.AIRemoveObject(ObjectID, DATA_REQUEST_ID.REQUEST_ID_RemoveObj)

    End Sub

    ''' <summary>
    ''' Marks all objects of up to 10 types in each list as out of range in the scan set GetIDList
    ''' is not reading now. When Scan1InUse is true, the Scan2 flags are set, and the other way
    ''' round.
    ''' </summary>
    Public Sub ClearScan()
        Dim idx, idx1, cd As Integer
        For idx = 1 To 10
            cd = 100 * CountMultiplier
            For idx1 = 1 To cd
                If Scan1InUse = True Then
                    FBird(idx, idx1).OutRange_Scan2 = True
                Else
                    FBird(idx, idx1).OutRange_Scan1 = True
                End If

            Next
        Next

        For idx = 1 To 10
            cd = 30 * CountMultiplier
            For idx1 = 1 To cd
                If Scan1InUse = True Then
                    NFBird(idx, idx1).OutRange_Scan2 = True
                Else
                    NFBird(idx, idx1).OutRange_Scan1 = True
                End If

            Next
        Next
    End Sub


    ''' <summary>
    ''' Event data is unsigned, so a negative rate is sent as its 32-bit two's complement. For
    ''' example, -100 becomes 4294967296 - 100 = 4294967196.
    ''' </summary>
    Public Sub SlewFwd(ByVal objectID As Integer, ByVal rate As Integer)
        Dim uRate As UInteger

        If rate >= 0 Then
            uRate = rate
        Else
            uRate = 4294967296 + rate
        End If


        P3D_simconnect.TransmitClientEvent(objectID, EVENT_ID.EVENT_REQUEST_SET_SLEW_AHEAD, uRate, EventGroupID.Group1, SIMCONNECT_EVENT_FLAG.DEFAULT)
    End Sub

    ''' <summary>
    ''' Same rate mapping as SlewFwd, sent as a sideways slew.
    ''' </summary>
    Public Sub SlewSideways(ByVal objectID As Integer, ByVal rate As Integer)
        Dim uRate As UInteger

        If rate >= 0 Then
            uRate = rate
        Else
            uRate = 4294967296 + rate
        End If

        P3D_simconnect.TransmitClientEvent(objectID, EVENT_ID.EVENT_REQUEST_SET_SLEW_SIDE, uRate, EventGroupID.Group1, SIMCONNECT_EVENT_FLAG.DEFAULT)
    End Sub

    ''' <summary>
    ''' Same rate mapping as SlewFwd, sent as an altitude slew.
    ''' </summary>
    Public Sub SlewAlt(ByVal objectID As Integer, ByVal rate As Integer)
        Dim uRate As UInteger

        If rate >= 0 Then
            uRate = rate
        Else
            uRate = 4294967296 + rate
        End If

        P3D_simconnect.TransmitClientEvent(objectID, EVENT_ID.EVENT_REQUEST_SET_SLEW_ALT, uRate, EventGroupID.Group1, SIMCONNECT_EVENT_FLAG.DEFAULT)
    End Sub


    ''' <summary>
    ''' Reads key=value lines from XBirds.CFG, matching keys without regard to case and trimming
    ''' values, and sets the sliders and checkboxes. Unknown keys are ignored.
    ''' </summary>
    Public Sub LoadPref()
        Dim PrefEntry As String
        Dim sr As StreamReader
        Dim idx As Integer
        Dim swt As String
        Dim payload As String
        Dim val As String

        If File.Exists(RunPath & "\XBirds.CFG") Then
            Try
                sr = New StreamReader(RunPath & "\XBirds.CFG")
                Do While Not sr.EndOfStream
                    PrefEntry = sr.ReadLine()
                    ' InStr is 1-based, so idx - 1 is the key length and Substring(idx) starts
                    ' just after '='. A line without '=' gives idx 0 and throws. The Catch then
                    ' stops reading, but the settings read so far stay set.
                    idx = InStr(PrefEntry, "=")
                    swt = PrefEntry.Substring(0, idx - 1)
                    payload = Trim(PrefEntry.Substring(idx))
                    val = UCase(swt)


                    Select Case val

                        Case "PATH"
                            ' A trailing backslash is dropped because other code appends
                            ' "\simobjects\..." to SimPath.
                            If payload.Substring((Len(payload) - 1), 1) = "\" Then
                                payload = payload.Substring(0, (Len(payload) - 1))
                            End If
                            txtSimPath.Text = payload
                            SimPath = payload

                        Case "FREQUENCY"
                            HS_Frequency.Value = payload

                        Case "MAXCOUNT"
                            HS_Count.Value = payload

                        Case "BIAS"
                            HS_CountBias.Value = payload

                        Case "SCATTERHORIZONTAL"
                            HS_HScatter.Value = payload

                        Case "SCATTERVERTICAL"
                            HS_VScatter.Value = payload

                        Case "SCATTERHEADING"
                            HS_HeadingScatter.Value = payload

                        Case "STARTAGLFEET"
                            HS_AltStart.Value = payload

                        Case "CONSTABSFEET"
                            HS_AltConst.Value = payload

                        Case "ENDABSFEET"
                            HS_AltEnd.Value = payload

                        Case "CREATIONDISTM"
                            HS_CreateDist.Value = payload

                        Case "RECYCLEDISTM"
                            HS_RecycleDist.Value = payload

                        Case "RESETRADIUS"
                            HS_ResetRadius.Value = payload

                        Case "RESETRADIUSON"
                            ' The string value is converted for comparison: "1" checks the box and
                            ' any other number unchecks it.
                            If payload = 1 Then
                                chkResetRadius.Checked = True
                            Else
                                chkResetRadius.Checked = False
                            End If

                        Case "BIRDSATNIGHTON"
                            If payload = 1 Then
                                chkBirdsNight.Checked = True
                            Else
                                chkBirdsNight.Checked = False
                            End If

                    End Select
                Loop
                sr.Close()
                sr = Nothing
            Catch
                If Not sr Is Nothing Then sr.Close()
                ' DelayFactor is set to 100 only when the file is missing or reading fails. A
                ' successful read leaves it unchanged.
                DelayFactor = 100
            End Try
        Else
            DelayFactor = 100
        End If


    End Sub


    ''' <summary>
    ''' Writes the same keys LoadPref reads, replacing the whole file. Write errors are ignored.
    ''' </summary>
    Public Sub SavePref()
        Try
            Dim str As New StringBuilder

            str.Append("Path=" & SimPath).AppendLine()
            str.Append("Frequency=" & HS_Frequency.Value).AppendLine()
            str.Append("MaxCount=" & HS_Count.Value).AppendLine()
            str.Append("Bias=" & HS_CountBias.Value).AppendLine()
            str.Append("ScatterHorizontal=" & HS_HScatter.Value).AppendLine()
            str.Append("ScatterVertical=" & HS_VScatter.Value).AppendLine()
            str.Append("ScatterHeading=" & HS_HeadingScatter.Value).AppendLine()
            str.Append("StartAGLFeet=" & HS_AltStart.Value).AppendLine()
            str.Append("ConstABSFeet=" & HS_AltConst.Value).AppendLine()
            str.Append("EndABSFeet=" & HS_AltEnd.Value).AppendLine()
            str.Append("CreationDistm=" & HS_CreateDist.Value).AppendLine()
            str.Append("RecycleDistm=" & HS_RecycleDist.Value).AppendLine()
            str.Append("ResetRadius=" & HS_ResetRadius.Value).AppendLine()
            ' CInt(True) is -1 in VB, so Math.Abs writes the checkbox state as 1 or 0, matching
            ' what LoadPref expects.
            str.Append("ResetRadiusOn=" & Math.Abs(CInt(chkResetRadius.Checked))).AppendLine()
            str.Append("BirdsAtNightOn=" & Math.Abs(CInt(chkBirdsNight.Checked))).AppendLine()

            Using sWrite As New StreamWriter(RunPath & "\XBirds.CFG", False)
                sWrite.Write(str.ToString())
            End Using

        Catch
            'No error checking implies an error no big deal
        End Try
    End Sub

    Private Sub cmdSaveSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveSettings.Click

        ' While the path error is showing, the typed path is adopted and scanned before saving, so
        ' the title lists get built from it.
        If lblPathError.Visible = True Then
            SimPath = txtSimPath.Text
            ScanSimObjects()
        End If
        SavePref()
    End Sub

    ''' <summary>
    ''' Looks for an aiXBirds folder under three simobjects subfolders and reads titles from the
    ''' [fltsim.*] sections of each sim.cfg. Titles are sorted into non-flocking and flocking lists,
    ''' at most 10 each, matching the 10 types ClearScan walks.
    ''' </summary>
    Public Sub ScanSimObjects()
        Dim directory(3) As String
        Dim pEntry, payload, val, retStr, entry As String
        Dim idx As Integer
        Dim BirdFound, CfgSf As Boolean

        directory(1) = "Animals"
        directory(2) = "Misc"
        directory(3) = "Boats"
        retStr = ""

        For idy As Integer = 1 To 3 'Animals - Misc - Boats
            entry = SimPath & "\simobjects\" & directory(idy) & "\aiXBirds"
            If File.Exists(entry & "\sim.cfg") Then
                BirdFound = True
                Using sr As New System.IO.StreamReader(entry & "\sim.cfg")
                    Do
                        pEntry = sr.ReadLine()
                        ' Any section header ends the current section, and only [fltsim. headers
                        ' start one whose lines are read.
                        If Trim(pEntry).StartsWith("[") Then
                            CfgSf = False
                        End If
                        If InStr(UCase(pEntry), "[FLTSIM.") > 0 Then
                            CfgSf = True
                        End If
                        If CfgSf Then
                            idx = InStr(pEntry, "=")

                            If idx > 0 Then
                                Dim swt As String
                                swt = CleanStr(pEntry.Substring(0, (idx - 1)))
                                payload = CleanStr(pEntry.Substring(idx))
                                val = UCase(swt)

                                Select Case val

                                    Case "TITLE"
                                        ' The sixth character of the title decides the list: "0"
                                        ' means non-flocking, anything else means flocking. Every
                                        ' title goes into cboCreate, even when its list is full.
                                        If payload.Substring(5, 1) = "0" And BirdCount_NF < 10 Then
                                            BirdCount_NF += 1
                                            BirdTypeNF(BirdCount_NF).Title = payload
                                            BirdTypeNF(BirdCount_NF).FlockBird = False
                                        ElseIf payload.Substring(5, 1) <> "0" And BirdCount_F < 10 Then
                                            BirdCount_F += 1
                                            BirdTypeF(BirdCount_F).Title = payload
                                            BirdTypeF(BirdCount_F).FlockBird = True
                                        End If
                                        cboCreate.Items.Add(payload)
                                End Select

                            End If
                        End If
                    Loop While Not sr.EndOfStream
                End Using
            End If
        Next
        If Not BirdFound Then
            lblPathError.Visible = True
            MsgBox("Please Enter the path or Browse to your" & vbCrLf & "FSX.exe / Prepar3D.exe folder" & vbCrLf & "then 'Save Settings'", MsgBoxStyle.Critical)
        Else
            lblPathError.Visible = False
        End If
        lblNFCount.Text = BirdCount_NF & " x 30 = " & BirdCount_NF * 30
        lblFCount.Text = BirdCount_F & " x 100 = " & BirdCount_F * 100

        ' Each non-flocking type counts for 30 objects and each flocking type for 100. For
        ' example, 3 and 5 types give 90 + 500 = 590.
        TargetCount = BirdCount_NF * 30 + BirdCount_F * 100

        lblTotalCount.Text = "Total to Create = " & TargetCount

    End Sub

End Class
