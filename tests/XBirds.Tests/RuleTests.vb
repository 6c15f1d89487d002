Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit
Imports XBirds

''' <summary>The rules and branches that the jobs rest on.</summary>
Public Class RuleTests
    Inherits FormTest

    <Fact>
    Public Sub ScanSimObjects_reads_only_fltsim_titles_cleaned_and_at_most_ten_a_list()
        ' Twelve lower-case flock sections, whose title prefixes repeat after ten, are followed by
        ' an upper-case section whose key has spaces, a tab and quotes around the title, then a
        ' section outside the fltsim family that must be ignored.
        Dim cfg = String.Join(vbCrLf, Enumerable.Range(0, 12).Select(Function(i) "[fltsim." & i & "]" & vbCrLf & "title=aixfl1" & (i Mod 10) & " Flock " & i)) &
                  vbCrLf & "[FLTSIM.12]" & vbCrLf & "Title = " & vbTab & """aixnf00 Eagle""" & vbCrLf & "[General]" & vbCrLf & "title=aixnf01 Outside"
        Using f As New frmMain With {.SimPath = SimFolder(cfg, "Misc")}
            f.ScanSimObjects()

            ' Twelve flock sections are read, but the flock count stays at ten.
            Assert.Equal(10, f.BirdCount_F)
            Assert.Equal(1, f.BirdCount_NF)
            Assert.Equal("aixnf00 Eagle", f.BirdTypeNF(1).Title)
            ' The combo box still lists all thirteen fltsim titles, the twelve flock ones plus the
            ' cleaned one, so its list is not held to the ten-title count.
            Assert.Equal(13, f.cboCreate.Items.Count)
            Assert.DoesNotContain("aixnf01 Outside", f.cboCreate.Items.Cast(Of String))
            Assert.Equal("Total to Create = 1030", f.lblTotalCount.Text)
        End Using
    End Sub

    <Fact>
    Public Sub LoadPref_keeps_the_entries_before_a_bad_line_and_skips_the_rest()
        Dim folder = TempFolder()
        ' The middle line has no equals sign, so reading stops there and MaxCount=5 is never
        ' applied.
        File.WriteAllText(Path.Combine(folder, "XBirds.CFG"), "Frequency=20" & vbCrLf & "no equals sign" & vbCrLf & "MaxCount=5")
        Using f As New frmMain With {.RunPath = folder}
            f.LoadPref()
            Assert.Equal(20, f.HS_Frequency.Value)
            ' HS_Count shows 12, not the 5 from the file, because the line after the bad one was
            ' skipped.
            Assert.Equal(12, f.HS_Count.Value)
        End Using
    End Sub

    <Fact>
    Public Sub Bias_slider_maps_positive_zero_and_negative_values()
        Using f As New frmMain
            ' The slider maps to a multiplier: 3 gives 4.0, 0 gives 1.0, and -2 gives 0.5.
            f.HS_CountBias.Value = 3
            Assert.Equal(4.0F, f.Bias)
            f.HS_CountBias.Value = 0
            Assert.Equal(1.0F, f.Bias)
            f.HS_CountBias.Value = -2
            Assert.Equal(0.5F, f.Bias)
        End Using
    End Sub

    <Fact>
    Public Sub AltConst_and_AltEnd_stay_in_order()
        Using f As New frmMain
            ' The two sliders keep AltConst at or below AltEnd: raising AltConst past AltEnd drags
            ' AltEnd up, and lowering AltEnd below AltConst drags AltConst down.
            f.HS_AltEnd.Value = 5000
            f.HS_AltConst.Value = 9000
            Assert.Equal(9000, f.HS_AltEnd.Value)
            f.HS_AltEnd.Value = 2000
            Assert.Equal(2000, f.HS_AltConst.Value)
        End Using
    End Sub

    <Fact>
    Public Sub GetTimeFactor_follows_the_time_of_day_unless_birds_at_night()
        Using f As New frmMain
            f.ACPos.generaltime = frmMain.TimeOfDay.DawnDusk
            f.GetTimeFactor()
            Assert.Equal(0.3F, f.TimeFactor)
            ' Unused gets the same 0.3 factor as dawn and dusk.
            f.ACPos.generaltime = frmMain.TimeOfDay.Unused
            f.GetTimeFactor()
            Assert.Equal(0.3F, f.TimeFactor)
            f.ACPos.generaltime = frmMain.TimeOfDay.Night
            f.GetTimeFactor()
            Assert.Equal(0.0F, f.TimeFactor)
            ' Only the checkbox changes here, with no further GetTimeFactor call, so its change
            ' alone must bring the factor to 1.0.
            f.chkBirdsNight.Checked = True
            Assert.Equal(1.0F, f.TimeFactor)
        End Using
    End Sub

    <Fact>
    Public Sub PositionBirds_places_none_at_time_factor_0_one_single_above_AltEnd_a_flock_formation_and_no_0_ms_interval()
        Dim f = StartAutogen(25)
        ' Both timers are switched off so that only the direct PositionBirds calls below place
        ' birds.
        f.tmrInject.Enabled = False
        f.tmrScanLarge.Enabled = False

        f.TimeFactor = 0
        ' At factor 0 no bird is positioned at all.
        Assert.DoesNotContain("SetDataOnSimObject", Helpers.Printed(AddressOf f.PositionBirds))

        f.TimeFactor = 1
        ' At 13000 ft, which this test takes to be above AltEnd, exactly one bird is placed, and
        ' the label reads one of one.
        f.ACPos.AC_alt = 13000
        Dim printed = Helpers.Printed(AddressOf f.PositionBirds)
        Assert.Equal(1, Regex.Matches(printed, "SetDataOnSimObject XYZPBH").Count)
        Assert.Equal("1 / 1", f.lblGetBirds.Text)

        ' A group of one non-flock bird, then always the formation: eight birds of a flock type.
        f.ACPos.AC_alt = 2500
        f.HS_Count.Value = 0
        f.HS_CountBias.Value = -3
        f.PositionBirds()
        ' Counting placed entries whose second field differs from Titles(2) leaves the eight
        ' formation birds.
        Assert.Equal(8, Placed(f).Where(Function(b) b(1) <> Titles(2)).Count)

        ' Seeded so that the draw for the next interval, the 17th on this path, rounds to 0 ms at 3 s.
        f.HS_Frequency.Value = 3
        ' Rnd with a negative argument followed by Randomize with a number restarts VB's generator
        ' at a fixed point, so the draws that follow repeat on every run.
        Rnd(-1)
        Randomize(404)
        f.PositionBirds()
        ' A Windows Forms timer rejects an interval of 0, so the 0 ms draw must be raised to at
        ' least 1 ms and never go above the 3 s setting.
        Assert.InRange(f.tmrInject.Interval, 1, 3000)
    End Sub

    <Fact>
    Public Sub GetIDList_reads_the_flags_of_the_scan_in_use_and_counts_failures()
        Using f As New frmMain
            f.FBird(1, 1) = New frmMain.BType With {.ID = 11, .OutRange_Scan1 = True}
            f.FBird(1, 2) = New frmMain.BType With {.ID = 12, .OutRange_Scan2 = True}
            ' Scan1InUse picks which flag is read: OutRange_Scan1 gives bird 11, and
            ' OutRange_Scan2 gives bird 12.
            f.Scan1InUse = True
            Assert.Equal(1, f.GetIDList(True, 1, 5))
            Assert.Equal(11, f.IDList(1))
            f.Scan1InUse = False
            Assert.Equal(1, f.GetIDList(True, 1, 5))
            Assert.Equal(12, f.IDList(1))

            ' Handed-out birds stay taken; empty results count while the reset option is on.
            f.chkResetRadius.Checked = True
            f.HS_ResetRadius.Value = 10
            Assert.Equal(0, f.GetIDList(True, 1, 5))
            Assert.Equal(0, f.GetIDList(False, 1, 5))
            ' Both empty calls are counted, whichever the first argument, giving 2.
            Assert.Equal(2, f.FailInjectCount)
            f.chkResetRadius.Checked = False
            f.GetIDList(True, 1, 5)
            ' With the reset option off, an empty call sets the failure count back to 0.
            Assert.Equal(0, f.FailInjectCount)
        End Using
    End Sub

    <Fact>
    Public Sub FrontHemisphere_is_the_half_ahead_of_the_heading_also_across_north()
        Using f As New frmMain
            f.ACPos.AC_Heading = 0
            Assert.True(f.FrontHemisphere(0.1, 1))
            Assert.False(f.FrontHemisphere(0.1, -1))
            ' A point exactly abeam, at right angles to a heading of 0, does not count as ahead.
            Assert.False(f.FrontHemisphere(1, 0))
            f.ACPos.AC_Heading = 6.2
            ' A heading of 6.2 rad, just short of a full turn, still finds the point just right of
            ' north ahead, so the test checks the wrap at 2π.
            Assert.True(f.FrontHemisphere(0.1, 1))
            f.ACPos.AC_Heading = 0.1
            Assert.True(f.FrontHemisphere(-0.1, 1))
        End Using
    End Sub

    <Fact>
    Public Sub GetHeading_covers_the_four_quadrants_and_falls_back_when_slow()
        Using f As New frmMain
            ' Sets the world velocity and returns the heading derived from it, in radians from 0
            ' to 2π.
            Dim heading = Function(x As Single, z As Single)
                              f.ACPos.AC_VWorldX = x
                              f.ACPos.AC_VWorldZ = z
                              Return f.GetHeading()
                          End Function
            Assert.Equal(Math.PI / 4, heading(10, 10), 4)
            Assert.Equal(3 * Math.PI / 4, heading(10, -10), 4)
            Assert.Equal(5 * Math.PI / 4, heading(-10, -10), 4)
            Assert.Equal(7 * Math.PI / 4, heading(-10, 10), 4)
            f.ACPos.AC_Heading = 1.5
            ' A velocity of (2, 2), about 2.8 in magnitude, is treated as too slow, so the
            ' aircraft's own heading of 1.5 comes back instead of π/4.
            Assert.Equal(1.5, heading(2, 2), 4)
        End Using
    End Sub

    <Fact>
    Public Sub Feet_and_degree_conversions_scale_with_latitude_and_invert()
        Using f As New frmMain
            Assert.InRange(f.Long_to_FeetEW(1, 0), 365150, 365260)
            ' At 60° latitude the cosine is 0.5, so a degree of longitude spans about half its
            ' length at the equator.
            Assert.InRange(f.Long_to_FeetEW(1, 60), 182900, 183300)
            Assert.InRange(f.Lat_to_FeetNS(1, 0), 362730, 362830)
            ' Converting to feet and back at 47° must return the same 0.5° to four decimals.
            Assert.Equal(0.5, f.FeetEW_to_Long(f.Long_to_FeetEW(0.5, 47), 47), 4)
            Assert.Equal(0.5, f.FeetNS_to_Lat(f.Lat_to_FeetNS(0.5, 47), 47), 4)
        End Using
    End Sub

End Class
