' Defines the marshalled record layouts, identifier enums and button handlers a form uses to drive
' SimConnect objects by hand: scanning, slewing, repositioning and removing them. The Pack:=1
' structures are sent and received under DEFTITLE ids, so their field order and sizes must match
' the data definition registered for each id. Most handlers read a target object ID from txtDevID
' and pass it to SlewFwd, SlewAlt, SlewSideways, RemoveObj or straight to P3D_simconnect. Replies
' to data requests arrive later through SimConnect's message callbacks, tagged with a
' DATA_REQUEST_ID. Positions are held in degrees in devLat and devLong and converted to radians
' (times PI / 180) before sending.
Imports System.Math
Imports Microsoft.FlightSimulator.SimConnect
Imports System.Runtime.InteropServices

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Variables"

    'SimConnect-specific forms:
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure XYZPBH
        ''' <summary>
        ''' Fields are marshalled in declaration order: heading, bank, pitch, lat, long, alt.
        ''' Reordering them changes what the simulator receives. Angles go in as radians; for
        ''' example, a heading of 90 degrees becomes about 1.5708.
        ''' </summary>
        Dim AC_heading As Single
        Dim AC_bank As Single
        Dim AC_pitch As Single
        Dim AC_lat As Single
        Dim AC_long As Single
        Dim AC_alt As Single

    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure StructACTitle
        ''' <summary>
        ''' ByValTStr with SizeConst 256 marshals each string as a fixed 256-character inline field,
        ''' so longer text is cut off.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=256)> Public category As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=256)> Public title As String

    End Structure

    Structure BirdDef
        Dim Title As String
        Dim FlockBird As Boolean
    End Structure

    Structure LookupType
        Dim FBird As Integer
        Dim BirdTypeNum As Integer
        Dim BirdCounter As Integer
    End Structure

    Private Enum DEFINITIONS
        Struct1
    End Enum

    ''' <summary>
    ''' Values are used as data definition IDs by position (StructPos 0, StructACTitle 1, XYZPBH 2).
    ''' Inserting a member shifts the IDs passed to SimConnect.
    ''' </summary>
    Private Enum DEFTITLE
        StructPos
        StructACTitle
        XYZPBH
    End Enum


#End Region

#Region "Main Menu"


    Public Enum SIMCONNECT_STATE
        SIMCONNECT_STATE_OFF = 0
        SIMCONNECT_STATE_ON = 1
    End Enum

#End Region

    Public Enum GROUP_ID
        INPUT_GROUP
    End Enum

    ''' <summary>
    ''' Members are numbered from 0 by position. Reordering them changes the event IDs sent through
    ''' TransmitClientEvent and AIReleaseControl.
    ''' </summary>
    Private Enum EVENT_ID
        EVENT_Pause
        EVENT_REQUEST_AI_SET_SLEW
        EVENT_REQUEST_SET_SLEW_AHEAD
        EVENT_REQUEST_SET_SLEW_ALT
        EVENT_REQUEST_SET_SLEW_HDG
        EVENT_REQUEST_SET_SLEW_BANK
        EVENT_REQUEST_SET_SLEW_PITCH
        EVENT_REQUEST_SET_SLEW_SIDE
        EVENT_REQUEST_AI_RELEASE
        Menu_MAINMENU
        Menu_SubSTARTSTOP
        Menu_SubSHOW
        Menu_SubCLEARRADIUS
        EVENT_SimStart
        EVENT_SimStop
        SYSTEM_PAUSE
        EVENT_Crashed
        SYSTEM_OBJECT_ADDED
        EVENT_REQUEST_MOVEBIRDS

    End Enum

    ''' <summary>
    ''' Each reply carries the request ID it answers, which is how scan, ID and position replies are
    ''' told apart.
    ''' </summary>
    Public Enum DATA_REQUEST_ID
        REQUEST_ID_0
        REQUEST_ID_AddObj
        REQUEST_ID_GetIDSmall
        REQUEST_ID_GetNewIDs
        REQUEST_ID_GetIDLarge
        REQUEST_ID_GetIDCustom
        REQUEST_ID_RemoveObj
        REQUEST_ID_GetIDTitle
        REQUEST_ID_GetIDPosition
    End Enum

    Public Enum EventGroupID
        Group1
    End Enum

    Public Structure BType
        Dim ID As Integer
        Dim OutRange_Scan1 As Boolean
        Dim OutRange_Scan2 As Boolean
    End Structure

    ''' <summary>
    ''' Pack:=1 lays the fields end to end with no padding. By default sim_on_ground marshals as a
    ''' 4-byte value and generaltime as a 32-bit integer, so the matching definition needs those
    ''' sizes in this order.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Structure StructPos
        Dim AC_ASI As Single
        Dim AC_lat As Single
        Dim AC_long As Single
        Dim AC_alt As Single
        Dim AC_AGL As Single

        Dim AC_Pitch As Single
        Dim AC_Bank As Single
        Dim AC_Heading As Single
        Dim AC_HeadMagDeg As Single

        Dim AC_VWorldX As Single
        Dim AC_VWorldY As Single
        Dim AC_VWorldZ As Single
        Dim sim_on_ground As Boolean

        Dim generaltime As XBirds.frmMain.TimeOfDay
    End Structure


    Public Enum InputGroupID
        NotifiedGroup = 0
        MenuGroup = 1
    End Enum


    Enum TimeOfDay

        Unused = 0
        Day = 1
        DawnDusk = 2
        Night = 3
    End Enum

    ''' <summary>
    ''' Strips every tab and double quote, then trims spaces. For example, a tab, then "Owl" in
    ''' quotes, then a space, gives Owl. Without either character the loop is skipped and only the
    ''' trim runs. If every character is removed, Trim of the still-unset outStr returns an empty
    ''' string.
    ''' </summary>
    Public Function CleanStr(valstr) As String

        Dim i As Integer
        Dim outStr As String
        If InStr(valstr, vbTab) > 0 Or InStr(valstr, """") > 0 Then
            For i = 0 To Len(valstr) - 1
                If valstr.Substring(i, 1) <> ControlChars.Tab And valstr.Substring(i, 1) <> """"c Then outStr = outStr & valstr.Substring(i, 1)
            Next
        Else
            outStr = valstr
        End If
        outStr = Trim(outStr)

        Return outStr
    End Function

#Region "Bird Events"

    Private Sub cmdCreate_Click(sender As Object, e As EventArgs) Handles cmdCreate.Click
        ' In Visual Basic, comparing with Nothing treats it as an empty string, so this branch
        ' runs only when the button has a caption.
        If cmdCreate.Text <> Nothing Then
            InjectSingle = True
            ' tmrExitSingle ends single mode after its interval.
            tmrExitSingle.Enabled = True

            PositionBirds()


        End If

    End Sub

    Private Sub cmdSetHeading_Click(sender As Object, e As EventArgs) Handles cmdSetHeading.Click
        ' CInt throws when txtDevID is empty or not numeric; the other handlers that read it
        ' behave the same way.
        Dim i As Integer = CInt(txtDevID.Text)
        Dim ac_data As XYZPBH

        ' Val reads the leading number and yields 0 for non-numeric text instead of throwing.
        ' Pitch stays at its default of 0.
        ac_data.AC_heading = Val(txtHeading.Text) * PI / 180
        ac_data.AC_bank = 0
        ac_data.AC_lat = devLat * PI / 180
        ac_data.AC_long = devLong * PI / 180
        ac_data.AC_alt = ACPos.AC_alt

        P3D_simconnect.SetDataOnSimObject(DEFTITLE.XYZPBH, i, SIMCONNECT_DATA_SET_FLAG.DEFAULT, ac_data)
    End Sub

    Private Sub cmdGetID_Click(sender As Object, e As EventArgs) Handles cmdGetID.Click

        ' Asks for StructACTitle records of all BOAT-type objects within a radius of 1000. The
        ' results come back under REQUEST_ID_GetIDSmall.
        P3D_simconnect.RequestDataOnSimObjectType(DATA_REQUEST_ID.REQUEST_ID_GetIDSmall, DEFTITLE.StructACTitle, 1000, SIMCONNECT_SIMOBJECT_TYPE.BOAT)

    End Sub


    Private Sub cmdSlewSide_Click(sender As Object, e As EventArgs) Handles cmdSlewSide.Click
        SlewSideways(CInt(txtDevID.Text), CInt(txtSlewSide.Text))

    End Sub

    Private Sub cmdSlewFwd_Click(sender As Object, e As EventArgs) Handles cmdSlewFwd.Click
        SlewFwd(CInt(txtDevID.Text), CInt(txtSlewFwd.Text))
    End Sub

    Private Sub cmdSlewAlt_Click(sender As Object, e As EventArgs) Handles cmdSlewAlt.Click
        SlewAlt(CInt(txtDevID.Text), CInt(txtSlewAlt.Text))

    End Sub

    Private Sub cmdMoveDev_Click(sender As Object, e As EventArgs) Handles cmdMoveDev.Click
        lblDevLat.Text = CStr(devLat)
        lblDevLong.Text = CStr(devLong)


        Dim ac_data As XYZPBH
        ac_data.AC_heading = 0
        ac_data.AC_bank = 0
        ac_data.AC_lat = devLat * PI / 180
        ac_data.AC_long = devLong * PI / 180
        ac_data.AC_alt = ACPos.AC_alt

        ' CUInt rejects a negative ID with an OverflowException.
        P3D_simconnect.SetDataOnSimObject(DEFTITLE.XYZPBH, CUInt(txtDevID.Text), SIMCONNECT_DATA_SET_FLAG.DEFAULT, ac_data)

    End Sub


    Private Sub cmdScan_Click(sender As Object, e As EventArgs) Handles cmdScan.Click

        customcount = 0

        ' The same query as cmdGetID, but with an 8000 radius and a separate request ID.
        ' customcount is zeroed before the request goes out.
        P3D_simconnect.RequestDataOnSimObjectType(DATA_REQUEST_ID.REQUEST_ID_GetIDCustom, DEFTITLE.StructACTitle, 8000, SIMCONNECT_SIMOBJECT_TYPE.BOAT)

    End Sub


    Private Sub cmdSlewFwdStop_Click(sender As Object, e As EventArgs) Handles cmdSlewFwdStop.Click

        ' The stop buttons reuse the slew helpers with a rate of 0.
        SlewFwd(CInt(txtDevID.Text), 0)


    End Sub

    Private Sub cmdSlewSideStop_Click(sender As Object, e As EventArgs) Handles cmdSlewSideStop.Click
        SlewSideways(CInt(txtDevID.Text), 0)

    End Sub

    Private Sub cmdSlewUpStop_Click(sender As Object, e As EventArgs) Handles cmdSlewUpStop.Click

        SlewAlt(CInt(txtDevID.Text), 0)
    End Sub


    Private Sub cmdCreateAll_Click(sender As Object, e As EventArgs) Handles cmdCreateAll.Click
        CreateAll()

    End Sub

    Private Sub cmdMove00_Click(sender As Object, e As EventArgs) Handles cmdMove00.Click
        MoveBirds()

    End Sub

    Private Sub DestroyAll_Click(sender As Object, e As EventArgs) Handles cmdDestroyAll.Click
        RemoveAll()
    End Sub


    Private Sub cmdSlewMode_Click(sender As Object, e As EventArgs) Handles cmdSlewMode.Click


        ' AI control is released before the slew event is sent to the same object.
        ' GROUPID_IS_PRIORITY makes SimConnect read Group1 as a priority value rather than a group
        ' ID.
        P3D_simconnect.AIReleaseControl(CUInt(txtDevID.Text), EVENT_ID.EVENT_REQUEST_AI_RELEASE)
        P3D_simconnect.TransmitClientEvent(CUInt(txtDevID.Text), EVENT_ID.EVENT_REQUEST_AI_SET_SLEW, 1, EventGroupID.Group1, SIMCONNECT_EVENT_FLAG.GROUPID_IS_PRIORITY)


    End Sub


    Private Sub cmdGenDev_Click(sender As Object, e As EventArgs) Handles cmdGenDev.Click

        ' Offsets a point 120 feet along ACPos's heading using the sine for east-west and the
        ' cosine for north-south, with absolute latitude in degrees. The negation on Lat120 and
        ' the subtraction below cancel each other. At heading 0, Long120 is 0 and devLat gains
        ' FeetNS_to_Lat(120, lat).
        Dim Long120 = FeetEW_to_Long(120 * Math.Sin(ACPos.AC_Heading), Math.Abs(ACPos.AC_lat * 180 / PI))
        Dim Lat120 = -FeetNS_to_Lat(120 * Math.Cos(ACPos.AC_Heading), Math.Abs(ACPos.AC_lat * 180 / PI))

        devLat = ACPos.AC_lat * 180 / PI - Lat120
        devLong = ACPos.AC_long * 180 / PI + Long120

        lblDevLat.Text = CStr(devLat)
        lblDevLong.Text = CStr(devLong)
    End Sub

    Private Sub cmdDestroyID_Click(sender As Object, e As EventArgs) Handles cmdDestroyID.Click
        RemoveObj(CInt(txtDevID.Text))
    End Sub

    Private Sub cmdReqData_Click(sender As Object, e As EventArgs) Handles cmdReqData.Click
        ' Asks once for the XYZPBH record of a single object; the reply is tagged
        ' REQUEST_ID_GetIDPosition.
        P3D_simconnect.RequestDataOnSimObject(DATA_REQUEST_ID.REQUEST_ID_GetIDPosition, DEFTITLE.XYZPBH, CUInt(txtDevID.Text), SIMCONNECT_PERIOD.ONCE, SIMCONNECT_DATA_REQUEST_FLAG.DEFAULT, 0, 0, 0)

    End Sub

#End Region


End Class
