' Tests of BattBench's jobs, each through Form1 and Module1 as the program joins them.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Temporary file whose text is the battery level; the constructor points BATTERY_CAPACITY_FILE
    ''' at it, so BatteryLife parses it again at every paint.
    ''' </summary>
    Private ReadOnly batteryFile As String = Path.GetTempFileName()
    ''' <summary>
    ''' Temporary file named by COREDLL_LOG; the tests search its text for GwesPowerOffSystem and
    ''' SystemIdleTimerReset.
    ''' </summary>
    Private ReadOnly deviceLog As String = Path.GetTempFileName()
    Private form As Form1
    Private boxCaption As String

    Public Sub New()
        ' The level is 50 before any form exists, which the Main test expects; environment
        ' variables are process-wide, so every test here shares them.
        SetLevel(50)
        Environment.SetEnvironmentVariable("BATTERY_CAPACITY_FILE", batteryFile)
        Environment.SetEnvironmentVariable("COREDLL_LOG", deviceLog)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing Then
            ' Both timers are switched off before Dispose so neither keeps ticking against the
            ' disposed form.
            form.Timer1.Enabled = False
            form.Timer2.Enabled = False
            form.Dispose()
        End If
        File.Delete(batteryFile)
        File.Delete(deviceLog)
    End Sub

    Private Sub SetLevel(ByVal percent As Integer)
        File.WriteAllText(batteryFile, percent.ToString())
    End Sub

    Private Sub Open()
        form = New Form1()
        form.Show()
    End Sub

    ' Lets the form's timers run until done is true, for at most the given seconds.
    Private Sub PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal seconds As Double = 10)
        ' A deadline rather than a count of passes: if done never turns true, the loop ends after
        ' the given seconds and the caller's assert decides; PumpUntil(Function() False, 2) just
        ' lets the timers run about two seconds.
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not done() AndAlso DateTime.Now < limit
            ' WinForms timer ticks are dispatched only by this thread's message loop, so DoEvents
            ' is what lets them fire; each pass takes at least 20 ms.
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub

    ' Message boxes are modal: runs action, closes the box it opens and hands back its text.
    Private Function CloseBox(ByVal action As Action) As String
        Dim text As String = Nothing
        ' The closer starts before action because a modal box runs its own message loop, which
        ' still dispatches these 50 ms ticks.
        Dim closer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub()
                                    ' Every open form but the one under test counts as a box;
                                    ' ToArray copies the list first because Close changes
                                    ' OpenForms.
                                    For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(open) open IsNot form).ToArray()
                                        boxCaption = box.Text
                                        ' Reads the box's non-public msgbox_text field by
                                        ' reflection; if that field is absent, GetField returns
                                        ' Nothing and GetValue throws.
                                        text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        action()
        ' Pumping on after action returns catches boxes opened later by a timer tick, as in the
        ' finish tests.
        PumpUntil(Function() text IsNot Nothing)
        closer.Dispose()
        Return text
    End Function

    <Fact>
    Public Sub MainOpensTheWindowAtTheDeviceLevel()
        Dim seen As String = Nothing
        ' Main blocks until its window closes, so the checks run in a tick inside that loop and
        ' then close the form to let Main return.
        Dim starter As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler starter.Tick, Sub()
                                     starter.Stop()
                                     form = DirectCast(Application.OpenForms(0), Form1)
                                     seen = String.Join("|", form.Text, form.currentperc, form.TextBox1.Text, form.Label3.Text, form.Label4.Text, form.Menu.MenuItems(0).Text)
                                     form.Close()
                                 End Sub
        starter.Start()
        Form1.Main()
        Assert.Equal("BattBench .NET|50|3|0|0 Mins|Menu", seen)
    End Sub

    <Fact>
    Public Sub StartTestRefusesTooSmallAndTooLargeValues()
        Open()
        ' A non-number and 48 (less than 3 % under the level of 50) are both refused, so no test
        ' starts and Label4 keeps 0 Mins.
        form.TextBox1.Text = "x"
        Assert.Equal("Minimum % is 2", CloseBox(AddressOf form.Button1.PerformClick))
        form.TextBox1.Text = "48"
        Assert.Equal("Please select a value 3 % less than Current Battery Life Percent.", CloseBox(AddressOf form.Button1.PerformClick))
        Assert.Equal("0 Mins", form.Label4.Text)
    End Sub

    <Fact>
    Public Sub StartTestCountsTheSeconds()
        Open()
        form.TextBox1.Text = "47"
        form.Button1.PerformClick()
        Assert.Equal("Test in Progress!", form.Label4.Text)
        ' The progress bar reaching 5 shows ticks have run, so Label3 holds a seconds count.
        PumpUntil(Function() form.ProgressBar1.Value >= 5)
        Assert.InRange(Double.Parse(form.Label3.Text), 0.1, 10.0)
    End Sub

    <Fact>
    Public Sub FinishEstimatesAFullBattery()
        Open()
        form.Button1.PerformClick()
        SetLevel(49)
        ' Two seconds at 49 put the fall to 46 about 2 s after the first tick at that level.
        PumpUntil(Function() False, 2)
        ' 3 % in about 2 s from the first tick at 49 % is 0.011 minutes a percent, about 1 minute for 100 %.
        Assert.Equal("The estimated Battery life (from 0 to 100%) of this battery, working in this conditions is: 1 Mins", CloseBox(Sub() SetLevel(46)))
        Assert.Equal("1 Mins", form.Label4.Text)
        Assert.False(form.Timer1.Enabled)
        ' CheckBox1 is unchecked here, so no power-off call may reach the log.
        Assert.DoesNotContain("GwesPowerOffSystem", File.ReadAllText(deviceLog))
    End Sub

    <Fact>
    Public Sub FinishTurnsTheDeviceOffWhenChecked()
        Open()
        form.CheckBox1.Checked = True
        form.Button1.PerformClick()
        SetLevel(49)
        ' Only half a second at 49, so the estimate rounds to 0 Mins.
        PumpUntil(Function() False, 0.5)
        Assert.EndsWith("0 Mins", CloseBox(Sub() SetLevel(46)))
        Assert.Contains("GwesPowerOffSystem", File.ReadAllText(deviceLog))
    End Sub

    <Fact>
    Public Sub StopBeforeAFallStopsBothTimers()
        Open()
        form.Button1.PerformClick()
        ' Stopping before the level falls gives the not-enough-data box; starting again must
        ' re-enable both timers.
        Assert.Equal("No enough data for calculations.", CloseBox(AddressOf form.Button2.PerformClick))
        Assert.False(form.Timer1.Enabled OrElse form.Timer2.Enabled)
        form.Button1.PerformClick()
        Assert.True(form.Timer1.Enabled AndAlso form.Timer2.Enabled)
    End Sub

    <Fact>
    Public Sub StopAfterAFallShowsTheSecondsSinceStart()
        Open()
        form.Button1.PerformClick()
        SetLevel(49)
        ' Waits until a tick has read the lower level before stopping.
        PumpUntil(Function() form.currentperc = 49)
        form.Button2.PerformClick()
        Assert.InRange(Double.Parse(form.Label4.Text), 0.0, 10.0)
        Assert.True(form.Timer2.Enabled)
    End Sub

    <Fact>
    Public Sub BatteryIsWatchedAndTheDeviceKeptAwake()
        Open()
        SetLevel(42)
        PumpUntil(Function() File.ReadAllText(deviceLog).Contains("SystemIdleTimerReset"))
        Assert.Equal(42, form.currentperc)
        Assert.Contains("SystemIdleTimerReset", File.ReadAllText(deviceLog))
    End Sub

    <Fact>
    Public Sub LinkOpensTheVendorPageInTheBrowser()
        Dim browser As String = Path.GetTempFileName()
        Dim handed As String = Path.GetTempFileName()
        ' The script, used as $BROWSER, writes its first argument and a newline to the handed
        ' file.
        File.WriteAllText(browser, "#!/bin/sh" & vbLf & "echo ""$1"" > " & handed & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & browser).WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", browser)
        Open()
        ' OnClick is protected, so it is invoked by reflection; being overridable, LinkLabel's
        ' override runs and raises LinkClicked.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.LinkLabel1, {EventArgs.Empty})
        ' The trailing newline shows the script has finished writing.
        PumpUntil(Function() File.ReadAllText(handed).EndsWith(vbLf))
        Assert.Equal("http://www.sample-vendor.example/mobile.htm" & vbLf, File.ReadAllText(handed))
    End Sub

    <Fact>
    Public Sub VersionShowsTheAssemblyVersion()
        Open()
        Dim version As String = GetType(Form1).Assembly.GetName().Version.ToString()
        ' The expected text uses the version read at run time, so it matches whatever the build
        ' sets; vbCr separates the box's lines.
        Assert.StartsWith("BattBench .NET " & version & vbCr & "By John Sample", CloseBox(AddressOf form.MenuItem3.PerformClick))
        Assert.Equal("Help", boxCaption)
    End Sub

    <Fact>
    Public Sub ExitStopsTheTimersAndClosesTheWindow()
        Open()
        form.MenuItem2.PerformClick()
        Assert.False(form.Timer1.Enabled OrElse form.Timer2.Enabled)
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub StopwatchGivesTheMillisecondsElapsed()
        ' Sleeping 200 ms bounds StopT's result: the floor of 190 allows for clock granularity,
        ' the ceiling for slow machines.
        Module1.Start()
        Thread.Sleep(200)
        Assert.InRange(Module1.StopT(), 190L, 5000L)
    End Sub
End Class
