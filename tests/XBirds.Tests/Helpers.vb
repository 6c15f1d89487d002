Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.FlightSimulator.SimConnect
Imports XBirds

' The forms share one thread's message loop and the stand-in's one world.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

Public Module Helpers

    ' Two flock titles (a character other than 0 at index 5) and one non-flock title; the digit at
    ' index 6 numbers the type within its list.
    Public ReadOnly Titles As String() = {"aixfl10 Geese", "aixfl11 Gulls", "aixnf00 Eagle"}

    ' Load reads XBirds.CFG beside the exe that runs, here the test host.
    Public ReadOnly CfgFile As String = Path.Combine(Application.StartupPath, "XBirds.CFG")

    Public Function TempFolder() As String
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>A sim folder holding simobjects\folder\aiXBirds\sim.cfg with the given text.</summary>
    Public Function SimFolder(cfg As String, Optional folder As String = "Animals") As String
        Dim root = TempFolder()
        Dim birds = Path.Combine(root, "simobjects", folder, "aiXBirds")
        Directory.CreateDirectory(birds)
        File.WriteAllText(Path.Combine(birds, "sim.cfg"), cfg)
        Return root
    End Function

    Public Function BirdsCfg() As String
        Return String.Join(vbCrLf, Titles.Select(Function(t, i) "[fltsim." & i & "]" & vbCrLf & "title=" & t))
    End Function

    ''' <summary>Runs the action while a timer closes any message box that it opens.</summary>
    Public Sub Closing(action As Action)
        Using closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(o) Not TypeOf o Is frmMain).ToList().ForEach(Sub(o) o.Close())
            closer.Start()
            action()
        End Using
    End Sub

    ''' <summary>Pumps the messages (the stand-in's replies, the timers) until the condition holds.</summary>
    Public Sub Pump(condition As Func(Of Boolean), Optional seconds As Double = 20)
        Dim limit = Date.Now.AddSeconds(seconds)
        Closing(Sub()
                    Do Until condition() OrElse Date.Now > limit
                        Application.DoEvents()
                        Threading.Thread.Sleep(5)
                    Loop
                End Sub)
    End Sub

    Public Sub Wait(seconds As Double)
        Pump(Function() False, seconds)
    End Sub

    Public Sub Click(control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
    End Sub

    ''' <summary>What the stand-in prints while the action runs.</summary>
    Public Function Printed(action As Action) As String
        Dim out = Console.Out
        Dim text As New StringWriter
        Console.SetOut(text)
        Try
            action()
        Finally
            Console.SetOut(out)
        End Try
        Return text.ToString()
    End Function

    ''' <summary>The simulator's side: the commands that the stand-in reads on standard input.</summary>
    Public Function Feed(ParamArray commands As String()) As String
        Return Printed(Sub() Array.ForEach(commands, AddressOf SimConnect.Command))
    End Function

    ''' <summary>Every object of the simulator: ID, title, latitude, longitude, altitude.</summary>
    Public Function Objects() As List(Of String())
        Return Feed("list").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.TrimEnd(ControlChars.Cr).Split(ControlChars.Tab)).ToList()
    End Function

    ''' <summary>The objects that the form collected as its birds.</summary>
    Public Function Birds(f As frmMain) As List(Of String())
        Return Objects().Where(Function(o) CInt(o(0)) >= f.LookUpLow AndAlso CInt(o(0)) < f.LookUpLow + f.LookUpCount).ToList()
    End Function

    ''' <summary>The birds placed somewhere other than the parking place at 0/0.</summary>
    Public Function Placed(f As frmMain) As List(Of String())
        Return Birds(f).Where(Function(b) Num(b(2)) <> 0).ToList()
    End Function

    Public Function Num(text As String) As Double
        Return Double.Parse(text, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Distance in metres from lat/long in degrees to a listed object.</summary>
    Public Function Metres(lat As Double, lon As Double, o As String()) As Double
        Dim r = Math.PI / 180
        Dim h = Math.Sin((Num(o(2)) - lat) * r / 2) ^ 2 + Math.Cos(lat * r) * Math.Cos(Num(o(2)) * r) * Math.Sin((Num(o(3)) - lon) * r / 2) ^ 2
        Return 2 * 6371000 * Math.Asin(Math.Sqrt(h))
    End Function

End Module

''' <summary>
''' A test that opens main windows as the program does; each is closed at the end, its autogen stopped
''' first so that its birds leave the stand-in's world.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Private ReadOnly Forms As New List(Of frmMain)

    Protected Function Start(cfg As String) As frmMain
        File.WriteAllText(CfgFile, cfg)
        Dim f As New frmMain
        Forms.Add(f)
        Try
            Closing(AddressOf f.Show)
        Finally
            File.Delete(CfgFile)
        End Try
        f.DelayFactor = 0
        Pump(Function() f.ConnectSimconnect.Text = "Simconnect Connected")
        Return f
    End Function

    ''' <summary>The user aircraft flying east at 2500 ft, 1500 ft above the ground, by day.</summary>
    Protected Sub Airborne(f As frmMain, lat As Double)
        Feed("set PLANE LATITUDE " & lat, "set PLANE LONGITUDE 8.55", "set PLANE ALTITUDE 2500", "set PLANE ALT ABOVE GROUND 1500",
             "set SIM ON GROUND 0", "set PLANE HEADING DEGREES TRUE 90", "set AIRSPEED INDICATED 120", "set TIME OF DAY 1")
        Pump(Function() Math.Abs(f.ACPos.AC_lat * 180 / Math.PI - lat) < 0.001 AndAlso f.ACPos.AC_alt = 2500)
    End Sub

    ''' <summary>Starts the autogen from the add-on menu and waits until the birds are parked and the sim runs.</summary>
    Protected Function StartAutogen(lat As Double) As frmMain
        Dim f = Start("Path=" & SimFolder(BirdsCfg()))
        Airborne(f, lat)
        f.tmrScanIDs.Interval = 100
        f.tmrWaitForIDs.Interval = 100
        Feed("menu Start XBirds Autogen")
        Pump(Function() f.tmrInject.Enabled AndAlso Not f.SimPaused)
        Return f
    End Function

    ''' <summary>Next injections come within 3 s, the first at once.</summary>
    Protected Sub InjectSoon(f As frmMain)
        f.HS_Frequency.Value = 3
        f.tmrInject.Interval = 50
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Forms
            If f.BirdsOn Then
                Feed("menu Stop XBirds Autogen")
                Pump(Function() Not f.BirdsOn)
            End If
            f.Close()
            f.Dispose()
        Next
    End Sub

End Class
