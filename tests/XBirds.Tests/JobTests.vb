Imports System.Drawing
Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>One test a job, through frmMain as the program joins it, with the stand-in as the simulator.</summary>
Public Class JobTests
    Inherits FormTest

    <Fact>
    Public Sub Start_reads_the_settings_and_counts_the_titles()
        Dim simPath = SimFolder(BirdsCfg())
        ' The path is written with a trailing backslash, while txtSimPath is expected to show it
        ' without one.
        Dim f = Start("Path=" & simPath & "\" & vbCrLf & "Frequency=20" & vbCrLf & "Bias=3" & vbCrLf & "BirdsAtNightOn=1")

        Assert.Equal(simPath, f.txtSimPath.Text)
        Assert.Equal(20, f.HS_Frequency.Value)
        Assert.Equal(4.0F, f.Bias)
        Assert.True(f.chkBirdsNight.Checked)
        ' Titles holds two flock titles and one other, so 2 × 100 = 200 flock birds plus 1 × 30 =
        ' 30 others make the 230 that the autogen tests count.
        Assert.Equal("2 x 100 = 200", f.lblFCount.Text)
        Assert.Equal("1 x 30 = 30", f.lblNFCount.Text)
        Assert.Equal("Total to Create = 230", f.lblTotalCount.Text)
        Assert.False(f.lblPathError.Visible)
    End Sub

    <Fact>
    Public Sub Check_path_takes_the_typed_path_and_rescans()
        ' This folder is never created, so no titles are found: the error label shows and the
        ' total is 0.
        Dim f = Start("Path=" & Path.Combine(TempFolder(), "no sim here"))
        Assert.True(f.lblPathError.Visible)
        Assert.Equal("Total to Create = 0", f.lblTotalCount.Text)

        ' The titles now sit under simobjects\Boats rather than Animals, and clicking the error
        ' label must find them there too.
        f.txtSimPath.Text = SimFolder(BirdsCfg(), "Boats")
        Click(f.lblPathError)

        Assert.False(f.lblPathError.Visible)
        Assert.Equal("Total to Create = 230", f.lblTotalCount.Text)
    End Sub

    <Fact>
    Public Sub Reset_to_default_sets_every_parameter()
        Dim f = Start("Path=" & SimFolder(BirdsCfg()) & vbCrLf & "Frequency=50" & vbCrLf & "Bias=3" & vbCrLf &
                      "EndABSFeet=500" & vbCrLf & "ResetRadiusOn=0" & vbCrLf & "BirdsAtNightOn=1")
        ' The file set frequency, bias, end altitude and both check boxes away from their
        ' defaults, so each assertion below passes only if the reset changed that value.
        Click(f.cmdResetSliders)

        ' The expected values follow the order of the sliders in the second array.
        Assert.Equal({10, 12, -1, 400, 300, 90, 300, 8000, 12000, 1200, 4000, 4},
                     {f.HS_Frequency.Value, f.HS_Count.Value, f.HS_CountBias.Value, f.HS_HScatter.Value, f.HS_VScatter.Value,
                      f.HS_HeadingScatter.Value, f.HS_AltStart.Value, f.HS_AltConst.Value, f.HS_AltEnd.Value,
                      f.HS_CreateDist.Value, f.HS_RecycleDist.Value, f.HS_ResetRadius.Value})
        Assert.Equal(1.0F, f.Bias)
        Assert.True(f.chkResetRadius.Checked)
        Assert.False(f.chkBirdsNight.Checked)
        Assert.Equal("12000", f.lblAltEnd.Text)
    End Sub

    <Fact>
    Public Sub Save_settings_writes_what_a_new_window_reads_back()
        Dim simPath = SimFolder(BirdsCfg())
        Dim f = Start("Path=" & simPath)
        f.HS_Frequency.Value = 33
        f.HS_CountBias.Value = 2
        f.HS_AltEnd.Value = 20000
        f.HS_CreateDist.Value = 800
        f.chkResetRadius.Checked = False
        f.chkBirdsNight.Checked = True
        ' Start deletes CfgFile once the window has loaded it, so the file read next exists only
        ' because Save wrote it.
        Click(f.cmdSaveSettings)

        Dim saved = File.ReadAllText(CfgFile)
        Assert.Contains("Path=" & simPath, saved)
        ' Start writes the saved text back to CfgFile before the second window loads it.
        Dim g = Start(saved)
        Assert.Equal(simPath, g.SimPath)
        Assert.Equal({33, 2, 20000, 800}, {g.HS_Frequency.Value, g.HS_CountBias.Value, g.HS_AltEnd.Value, g.HS_CreateDist.Value})
        Assert.False(g.chkResetRadius.Checked)
        Assert.True(g.chkBirdsNight.Checked)
    End Sub

    <Fact>
    Public Sub The_status_label_disconnects_and_connects()
        Dim f As XBirds.frmMain = Nothing
        Dim connecting = Printed(Sub() f = Start("Path=" & SimFolder(BirdsCfg())))
        Assert.Contains("MenuAddSubItem Menu_MAINMENU Start XBirds Autogen Menu_SubSTARTSTOP 0", connecting)
        Assert.Equal(Color.LimeGreen, f.ConnectSimconnect.BackColor)

        Dim leaving = Printed(Sub() Click(f.ConnectSimconnect))
        Assert.Contains("MenuDeleteItem Menu_MAINMENU", leaving)
        Assert.Equal("Simconnect Disconnected", f.ConnectSimconnect.Text)
        Assert.Equal(Color.Tomato, f.lblClick.BackColor)

        Click(f.lblClick)
        Pump(Function() f.ConnectSimconnect.Text = "Simconnect Connected")
        Assert.Equal(Color.LimeGreen, f.lblClick.BackColor)
    End Sub

    <Fact>
    Public Sub Disconnecting_during_the_autogen_removes_its_birds_and_a_new_start_creates_them()
        Dim f = StartAutogen(15)
        Dim ids = Birds(f).Select(Function(b) b(0)).ToList()
        Click(f.ConnectSimconnect)
        Wait(1)

        Assert.False(f.tmrInject.Enabled)
        Assert.DoesNotContain(Objects(), Function(o) ids.Contains(o(0)))

        Click(f.lblClick)
        Pump(Function() f.ConnectSimconnect.Text = "Simconnect Connected")
        Feed("menu Start XBirds Autogen")
        Pump(Function() f.tmrInject.Enabled AndAlso Not f.SimPaused)
        ' The second start must create the full 230 again, not reuse the removed objects.
        Assert.Equal("230", f.lblLookCount.Text)
        Assert.Equal(230, Birds(f).Count)
    End Sub

    <Fact>
    Public Sub Start_autogen_creates_collects_and_parks_every_bird()
        Dim f As XBirds.frmMain = Nothing
        ' Each creation is printed with its title, and all three titles begin with aix, so the 230
        ' matches count 230 creations.
        Dim printed = Helpers.Printed(Sub() f = StartAutogen(10))

        Assert.Equal(230, Regex.Matches(printed, "AICreateSimulatedObject aix").Count)
        Assert.Equal("230", f.lblLookCount.Text)
        Dim birds = Helpers.Birds(f)
        Assert.Equal(230, birds.Count)
        Assert.Equal(200, birds.Where(Function(b) b(1) <> Titles(2)).Count)
        ' Items 2 to 4 of a listed object are latitude, longitude and altitude: every bird waits
        ' at 0/0 at 50 ft.
        Assert.All(birds, Sub(b) Assert.Equal({"0", "0", "50"}, b.Skip(2)))
        ' Paused while creating, running again once parked.
        Assert.Equal(2, Regex.Matches(printed, "TransmitClientEvent 0 EVENT_Pause").Count)
        Assert.Contains("MenuAddSubItem Menu_MAINMENU Stop XBirds Autogen", printed)
    End Sub

    <Fact>
    Public Sub A_group_is_placed_ahead_of_the_aircraft()
        Dim f = StartAutogen(20)
        InjectSoon(f)
        Pump(Function() Placed(f).Count > 0)

        Dim group = Placed(f)
        Assert.NotEmpty(group)
        For Each b In group
            Assert.InRange(Metres(20, 8.55, b), 700, 1700)
            Assert.True(Num(b(3)) > 8.55, "east of the aircraft, which heads east")
            Assert.InRange(Num(b(4)), 2180, 2820)
        Next
    End Sub

    <Fact>
    Public Sub Birds_left_out_of_range_are_placed_again_ahead()
        Dim f = StartAutogen(30)
        InjectSoon(f)
        f.tmrScanLarge.Interval = 200
        Pump(Function() Placed(f).Count > 0)
        Dim first = Placed(f).Select(Function(b) b(0)).ToList()

        ' At 30N one degree of longitude is about 111.2 km × cos 30° ≈ 96 km, so every bird placed
        ' within 1700 m of the old position is now far out of range.
        Feed("set PLANE LONGITUDE 9.55")
        Pump(Function() Placed(f).Any(Function(b) first.Contains(b(0)) AndAlso Num(b(3)) > 9.55))

        Assert.Contains(Placed(f), Function(b) first.Contains(b(0)) AndAlso Metres(30, 9.55, b) < 1700)
        ' The count staying at 230 shows that the birds were moved, not created anew.
        Assert.Equal(230, Birds(f).Count)
    End Sub

    <Fact>
    Public Sub After_N_failed_creations_birds_behind_are_parked_and_freed()
        Dim f = StartAutogen(40)
        ' With both timers stopped, only the direct calls below take IDs.
        f.tmrInject.Enabled = False
        f.tmrScanLarge.Enabled = False
        f.chkResetRadius.Checked = True
        f.HS_ResetRadius.Value = 3
        ' Five requests of 20 take 100 IDs in all.
        For n = 1 To 5
            Assert.Equal(20, f.GetIDList(True, 1, 20))
        Next

        For n = 1 To 3
            ' Each of these three requests for 5 must yield 0; the reset radius was set to 3
            ' above.
            Assert.Equal(0, f.GetIDList(True, 1, 5))
        Next
        ' The parking place at 0/0 lies behind an aircraft flying east at 40N 8.55E.
        Pump(Function() Birds(f).All(Function(b) b(4) = "100"))

        Assert.All(Birds(f), Sub(b) Assert.Equal("100", b(4)))
        ' Once the birds are parked, IDs can be taken again.
        Assert.Equal(5, f.GetIDList(True, 1, 5))
    End Sub

    <Fact>
    Public Sub Stop_autogen_removes_every_bird()
        Dim f = StartAutogen(50)
        Dim printed = Helpers.Printed(Sub()
                                          Feed("menu Stop XBirds Autogen")
                                          Pump(Function() Birds(f).Count = 0)
                                      End Sub)

        Assert.Empty(Birds(f))
        Assert.False(f.tmrInject.Enabled)
        Assert.Contains("MenuAddSubItem Menu_MAINMENU Start XBirds Autogen", printed)
    End Sub

    <Fact>
    Public Sub Sim_events_stop_resume_and_pause_the_placing()
        Dim f = StartAutogen(60)
        Feed("event SimStop")
        Pump(Function() Not f.tmrInject.Enabled)
        Assert.False(f.SimOn)
        Feed("event SimStart")
        Pump(Function() f.tmrInject.Enabled)
        Assert.True(f.SimOn)
        Feed("event Crashed")
        Pump(Function() Not f.tmrInject.Enabled)
        Assert.Equal("Crash", f.lstSeq.Items(f.lstSeq.Items.Count - 1))

        Feed("event SimStart", "pause")
        Pump(Function() f.SimPaused)
        InjectSoon(f)
        ' While the sim is paused, no data may be set on any object, even with injection due every
        ' 50 ms.
        Assert.DoesNotContain("SetDataOnSimObject", Helpers.Printed(Sub() Wait(1)))
        Feed("pause")
        Pump(Function() Placed(f).Count > 0)
        Assert.NotEmpty(Placed(f))

        ' An unknown object ID answers with exception 3, which leaves the connection open.
        f.txtDevID.Text = "999999"
        Click(f.cmdDestroyID)
        Wait(0.5)
        Assert.NotNull(f.P3D_simconnect)
        Assert.Equal("Simconnect Connected", f.ConnectSimconnect.Text)
    End Sub

    <Fact>
    Public Sub Night_gives_no_birds_unless_birds_at_night_is_ticked()
        Dim f = StartAutogen(70)
        ' TIME OF DAY is kept on the user aircraft like any other variable; tmrSunset is shortened
        ' so that the form reads it within the pump.
        Feed("set TIME OF DAY 3")
        f.tmrSunset.Interval = 100
        Pump(Function() f.TimeFactor = 0)
        InjectSoon(f)
        Wait(1)
        Assert.Empty(Placed(f))

        f.chkBirdsNight.Checked = True
        Pump(Function() Placed(f).Count > 0)
        Assert.NotEmpty(Placed(f))
    End Sub

    <Fact>
    Public Sub On_the_ground_placing_stops_and_resumes_above_the_start_AGL()
        Dim f = StartAutogen(80)
        Feed("set SIM ON GROUND 1", "set PLANE ALT ABOVE GROUND 0")
        Pump(Function() f.AGLTrigger)
        Assert.False(f.tmrInject.Enabled)

        Feed("set SIM ON GROUND 0", "set PLANE ALT ABOVE GROUND 200")
        ' 200 ft must not restart placing even after 1.5 s; Reset to default puts HS_AltStart at
        ' 300, which lies between this and the 400 below.
        Wait(1.5)
        Assert.False(f.tmrInject.Enabled)

        Feed("set PLANE ALT ABOVE GROUND 400")
        Pump(Function() f.tmrInject.Enabled)
        Assert.True(f.tmrInject.Enabled)
        Assert.False(f.AGLTrigger)
    End Sub

    <Fact>
    Public Sub Single_create_places_one_object_ahead_and_ends_single_mode()
        Dim f = Start("Path=" & SimFolder(BirdsCfg()))
        Airborne(f, 15)
        f.cboCreate.Text = Titles(0)
        Dim printed = Helpers.Printed(Sub()
                                          Click(f.cmdCreate)
                                          Pump(Function() Not f.InjectSingle)
                                      End Sub)

        Dim bird = Objects().Last()
        ' Removing it before the asserts keeps it out of the shared world whatever they find.
        f.RemoveObj(CUInt(bird(0)))
        Assert.Equal(Titles(0), bird(1))
        Assert.InRange(Metres(15, 8.55, bird), 32, 41)
        Assert.True(Num(bird(3)) > 8.55)
        ' The trailing space stops this ID from matching a longer ID that begins with it.
        Assert.Contains("AIReleaseControl " & bird(0) & " ", printed)
        Assert.Contains("TransmitClientEvent " & bird(0) & " EVENT_REQUEST_SET_SLEW_AHEAD 400", printed)
        Assert.False(f.InjectSingle)
        Assert.False(f.tmrExitSingle.Enabled)
    End Sub

End Class
