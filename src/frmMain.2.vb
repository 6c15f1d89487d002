' Partial Public Class frmMain is the main form's startup, shutdown and slider handling. On load
' it sets RunPath, the timing factors and a default Bias. It then loads preferences and scans sim
' objects before opening the simulator connection through ToggleSimconnect, the same toggle that
' the two click handlers use and that handle destruction uses to close it. Most slider handlers
' copy the value to a label and restart tmrScrollChanged. The two altitude handlers also keep
' AltConst no higher than AltEnd.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DebugOn = False
        If DebugOn = False Then
            RunPath = Application.StartupPath
        Else
            RunPath = "c:\temp\XBirds\"
        End If
        ' RunPath is kept without a trailing separator, e.g. "C:\app\" becomes "C:\app".
        If RunPath.Substring(Len(RunPath) - 1, 1) = "\" Then
            RunPath = RunPath.Substring(0, Len(RunPath) - 1)
        End If

        TimeFactor = 1
        ' With DelayFactor at 100, DelayFor sleeps exactly the requested time.
        DelayFactor = 100

        ' The default, set before LoadPref so that a loaded HS_CountBias value sets its own Bias.
        Bias = 1 'set defaults for birds
        LoadPref()
        ScanSimObjects()
        ' LookUpLow is reset to -1 after preferences and the object scan, just before the
        ' connection is toggled.
        LookUpLow = -1
        ' At load no connection exists yet, so this toggle opens one.
        ToggleSimconnect()
    End Sub

    Private Sub frmMain_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        ' The connection goes through the same toggle as load and the two click handlers, here
        ' only to close it.
        If Not P3D_simconnect Is Nothing Then ToggleSimconnect()
    End Sub


    Private Sub ConnectSimconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectSimconnect.Click
        ToggleSimconnect()
    End Sub

    Private Sub lblClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblClick.Click
        ToggleSimconnect()
    End Sub
    Public Sub DelayFor(ByVal HowLong_ms As Integer)
        ' DelayFactor scales every delay as a percentage, e.g. 200 ms with DelayFactor 50 sleeps
        ' CInt(200 * 50 / 100) = 100 ms.
        Threading.Thread.Sleep(CInt(HowLong_ms * DelayFactor / 100.0F))
    End Sub

    Private Sub cmdClearDebugList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearDebugList.Click
        lstSeq.Items.Clear()
    End Sub

    Private Sub cmdResetSliders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdResetSliders.Click
        ' Each assignment raises that slider's ValueChanged handler, so labels, Bias and the timer
        ' update as well. If AltEnd was below 8000, setting AltConst first makes its handler raise
        ' AltEnd to 8000 before AltEnd is set to 12000.
        HS_Frequency.Value = 10
        HS_Count.Value = 12
        HS_CountBias.Value = -1
        HS_HScatter.Value = 400
        HS_VScatter.Value = 300
        HS_HeadingScatter.Value = 90
        HS_AltStart.Value = 300
        HS_AltConst.Value = 8000
        HS_AltEnd.Value = 12000
        HS_CreateDist.Value = 1200
        HS_RecycleDist.Value = 4000
        HS_ResetRadius.Value = 4
        chkResetRadius.Checked = True
        chkBirdsNight.Checked = False
    End Sub


    Private Sub HS_Frequency_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_Frequency.ValueChanged
        lblFrequency.Text = HS_Frequency.Value
        ' Disabling then re-enabling restarts tmrScrollChanged's countdown, so a run of quick
        ' slider moves restarts it each time.
        tmrScrollChanged.Enabled = False
        tmrScrollChanged.Enabled = True
    End Sub

    Private Sub HS_Count_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_Count.ValueChanged
        lblCount.Text = HS_Count.Value
        tmrScrollChanged.Enabled = False
        tmrScrollChanged.Enabled = True
    End Sub

    Private Sub HS_HScatter_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_HScatter.ValueChanged
        lblHScatter.Text = HS_HScatter.Value
        tmrScrollChanged.Enabled = False
        tmrScrollChanged.Enabled = True
    End Sub

    Private Sub HS_VScatter_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_VScatter.ValueChanged
        lblVScatter.Text = HS_VScatter.Value
        tmrScrollChanged.Enabled = False
        tmrScrollChanged.Enabled = True
    End Sub

    Private Sub HS_CountBias_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_CountBias.ValueChanged
        ' Positive values add to 1, e.g. 2 gives 3. Negative values give the reciprocal of the
        ' magnitude, e.g. -4 gives -1 / -4 = 0.25. Both -1 and 0 give 1.
        Select Case HS_CountBias.Value
            Case 0
                Bias = 1
            Case Is > 0
                Bias = 1 + HS_CountBias.Value
            Case Is < 0
                Bias = -1 / HS_CountBias.Value
        End Select
        lblCountBias.Text = HS_CountBias.Value
        tmrScrollChanged.Enabled = False
        tmrScrollChanged.Enabled = True
    End Sub

    Private Sub HS_AltStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_AltStart.ValueChanged
        lblAltStart.Text = HS_AltStart.Value
        tmrScrollChanged.Enabled = False
        tmrScrollChanged.Enabled = True
    End Sub

    Private Sub HS_AltConst_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_AltConst.ValueChanged
        lblAltConst.Text = HS_AltConst.Value
        ' Raising AltEnd fires its handler, which then sees the two values equal and changes
        ' nothing more, so the pair cannot loop.
        If HS_AltEnd.Value < HS_AltConst.Value Then
            'something wrong - reset
            HS_AltEnd.Value = HS_AltConst.Value
        End If
        tmrScrollChanged.Enabled = False
        tmrScrollChanged.Enabled = True
    End Sub

    Private Sub HS_AltEnd_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_AltEnd.ValueChanged
        lblAltEnd.Text = HS_AltEnd.Value
        ' The mirror of the AltConst check, lowering AltConst when AltEnd is dragged below it.
        If HS_AltConst.Value > HS_AltEnd.Value Then
            'something wrong - reset
            HS_AltConst.Value = HS_AltEnd.Value
        End If
        tmrScrollChanged.Enabled = False
        tmrScrollChanged.Enabled = True
    End Sub

    Private Sub HS_HeadingScatter_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_HeadingScatter.ValueChanged
        lblHeadingScatter.Text = HS_HeadingScatter.Value
        tmrScrollChanged.Enabled = False
        tmrScrollChanged.Enabled = True
    End Sub

    Private Sub HS_CreateDist_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_CreateDist.ValueChanged
        ' The distance and radius sliders only update their labels and do not restart
        ' tmrScrollChanged.
        lblCreateDist.Text = HS_CreateDist.Value
    End Sub

    Private Sub HS_RecycleDist_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_RecycleDist.ValueChanged
        lblRecycleDist.Text = HS_RecycleDist.Value
    End Sub

    Private Sub HS_ResetRadius_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HS_ResetRadius.ValueChanged
        lblResetRadius.Text = HS_ResetRadius.Value
    End Sub


End Class
