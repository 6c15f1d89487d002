' Declares the designer half of the main form: its WithEvents controls and timers, the public
' fields shared with the rest of the class, and the constructor and Dispose override. The fields
' hold simulator state flags, bird type definitions, per-type bird arrays and counters sized from
' CountMultiplier, a scan lookup table and a SimConnect reference. The constructor builds the
' controls through InitializeComponent before any other form code can run. Dispose releases the
' designer's component container and then hands off to the base Form.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Threading
Imports System.Threading.Thread
Imports System
Imports Microsoft.Win32

Imports Microsoft.FlightSimulator.SimConnect

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so handlers in this class can attach to these controls and timers with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents cmdDestroyID As System.Windows.Forms.Button
    Friend WithEvents cmdCreateAll As System.Windows.Forms.Button
    Friend WithEvents cmdMove00 As System.Windows.Forms.Button
    Friend WithEvents cmdMoveDev As System.Windows.Forms.Button
    Friend WithEvents tmrScanIDs As System.Windows.Forms.Timer
    Friend WithEvents lblRangePercent As System.Windows.Forms.Label
    Friend WithEvents lblWithinRange As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblGetBirds As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmdDestroyAll As System.Windows.Forms.Button
    Friend WithEvents tmrWaitForIDs As System.Windows.Forms.Timer
    Friend WithEvents chkBirdsNight As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSlewUpStop As System.Windows.Forms.Button
    Friend WithEvents txtSlewAlt As System.Windows.Forms.TextBox
    Friend WithEvents cmdSlewAlt As System.Windows.Forms.Button
    Friend WithEvents lblLastScan As System.Windows.Forms.Label
    Friend WithEvents tmrScrollChanged As System.Windows.Forms.Timer
    Friend WithEvents lblNFCount As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblFCount As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents lblScanReturn As System.Windows.Forms.Label
    Friend WithEvents txtScanRange As System.Windows.Forms.TextBox
    Friend WithEvents cmdScan As System.Windows.Forms.Button
    Friend WithEvents lblRecycleDist As System.Windows.Forms.Label
    Friend WithEvents lblCreateDist As System.Windows.Forms.Label
    Friend WithEvents HS_RecycleDist As System.Windows.Forms.HScrollBar
    Friend WithEvents HS_CreateDist As System.Windows.Forms.HScrollBar
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblDevLat As System.Windows.Forms.Label
    Friend WithEvents cmdSlewFwdStop As System.Windows.Forms.Button
    Friend WithEvents txtSlewFwd As System.Windows.Forms.TextBox
    Friend WithEvents cmdSlewFwd As System.Windows.Forms.Button
    Friend WithEvents cboCreate As System.Windows.Forms.ComboBox
    Friend WithEvents tmrExitSingle As System.Windows.Forms.Timer
    Friend WithEvents lblTotalCount As System.Windows.Forms.Label
    Friend WithEvents cmdSaveSettings As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkResetRadius As System.Windows.Forms.CheckBox
    Friend WithEvents lblResetRadius As System.Windows.Forms.Label
    Friend WithEvents HS_ResetRadius As System.Windows.Forms.HScrollBar
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblDevLong As System.Windows.Forms.Label
    Friend WithEvents lstGetIDs As System.Windows.Forms.ListBox
    Friend WithEvents cmdGenDev As System.Windows.Forms.Button
    Friend WithEvents cmdReqData As System.Windows.Forms.Button
    Friend WithEvents tmrSunset As System.Windows.Forms.Timer

    ''' <summary>
    ''' Instance field initializers run in declaration order, so this must stay above FBird and
    ''' NFBird. Their bounds are computed from it while it is still 1.
    ''' </summary>
    Public CountMultiplier As Integer = 1

    ''' <summary>
    ''' Evaluates to 1026, two above the Windows WM_USER base of 1024. This keeps the message ID in
    ''' the range set aside for application-defined messages.
    ''' </summary>
    Public Const WM_USER_SIMCONNECT As Int32 = 1024 + 2

    'global booleans
    Public DebugOn As Boolean
    Public RunPath As String
    Public SimPath As String
    Public BirdsOn As Boolean
    Public DelayFactor As Single
    Public SimOn As Boolean
    Public SimPaused As Boolean
    Public CrashReset As Boolean

    Public ACPos As StructPos

    'these values hold the info from the sim
    Public BirdTypeF(10) As BirdDef
    ''' <summary>
    ''' A bound of 10 gives indices 0 through 10, so each of these type tables holds 11 slots.
    ''' </summary>
    Public BirdTypeNF(10) As BirdDef
    Public BirdCount_F As Integer
    Public BirdCount_NF As Integer
    Public InjectSingle As Boolean

    'heading variables
    Public Bias As Single
    Public Bird_Slew As Integer
    Public VHeading As Single
    Public deltaLat As Single
    Public deltaLong As Single

    'altitude variables
    Public AGLTrigger As Boolean

    'giant bird array - gets redimmed each sim start!
    Public FBird(10, 100 * CountMultiplier) As BType
    ''' <summary>
    ''' VB bounds are inclusive. With CountMultiplier at 1, FBird is 11 by 101 (0..10, 0..100) and
    ''' NFBird is 11 by 31 (0..10, 0..30). The first index matches the 11 type slots of BirdTypeF
    ''' and BirdTypeNF.
    ''' </summary>
    Public NFBird(10, 30 * CountMultiplier) As BType
    'bird type counters
    Public FBirdCounter(10) As Integer
    ''' <summary>
    ''' Both counter arrays have one Integer per type index, 0 through 10, matching the first
    ''' dimension of FBird and NFBird.
    ''' </summary>
    Public NFBirdCounter(10) As Integer

    ''need an exclusivity var for use of scan 1 function            
    Public Scan1InUse As Boolean

    'new scan code+++++++++++++++++++++++++++++++++++++++++++++++++++
    'this gets sorted in order of distance from plane - close to far
    Public LookUp(5000) As LookupType
    ''' <summary>
    ''' LookUp above spans indices 0 through 5000, which is 5001 entries. These two integers are
    ''' kept separately from the array.
    ''' </summary>
    Public LookUpLow As Integer
    Public LookUpCount As Integer

    'counts within the scan radius
    Public TargetCount As Integer
    Public WithinRangeCount As Integer

    'used in the ID scans after birds are created - only happens once
    '(At sim start or crash reset)
    Public IDList(20) As Integer

    'used for testing varius things
    Public customcount As Integer

    'used for testing
    Public devLat As Single
    Public devLong As Single
    Public CreateBirdsOn As Boolean
    Public Retries As Integer

    Public FailInjectCount As Integer
    Public UnPauseAfterCreate As Boolean

    'for resetting the sim time
    Public TimeFactor As Single

    'SimConnect object for the new thread
    Public P3D_simconnect As SimConnect

    ''' <summary>
    ''' InitializeComponent runs first so the WithEvents controls exist before any other code
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Form cleanup still runs even if disposing the component
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose call, where disposing is True,
            ' and only when it was actually created. A finalizer-driven call passes False and
            ' skips it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs whether or not the components were disposed, so the base Form always receives
            ' the same disposing flag.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
