''' <summary>
''' Measures how fast the battery drains and estimates how long a full charge would last. Timer2
''' runs from load, keeps currentperc fresh and stops the device from idling. Button1 sets up a
''' test, and Timer1 times the fall from one point below the start level until vPQty more points are
''' lost. It then scales the minutes per point up to 100 points. Button2 and the exit menu stop the
''' timers, and Time1 and Time2 are shared with Module1.
''' </summary>
Public Class Form1

    Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Number of percentage points the test must watch fall; read from TextBox1 on each Start
    ''' click.
    ''' </summary>
    Private vPQty As Long = 0
    Private vStart As Boolean
    ''' <summary>
    ''' Tick counter that drives the progress bar, cycling through 1 to 100.
    ''' </summary>
    Dim nseg As Long
    Public currentperc As Long
    Public trueStart As Boolean
    Public vStartPercFirst As Long
    Public pasounavez As Boolean
    Public vStartPerc As Integer
    Public vstartforcalc As Integer

#Region "Declarations"
    Private howlong As Long
#End Region

#Region "Timers for tick tick"

    Private tick As Long
    Private vsegundos As Long
    Private timeforcalc As DateTime
    Private timetemp As DateTime

#End Region

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        TextBox1.Text = "3"
        Me.currentperc = Me.BatteryLife1.BatteryLifePercent
        pasounavez = False
        Label3.Text = "0"
        Label4.Text = "0 Mins"
        ' Timer2 keeps currentperc current even before any test, so Button1 and Button2 read a
        ' fresh level.
        Timer2.Enabled = True
        'Timers Stuff
        Time1 = Date.Now()


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Val yields 0 for text that is not a number, which the check below rejects.
        Me.vPQty = Val(TextBox1.Text)
        If vPQty < 2 Then
            MsgBox("Minimum % is 2")
            vStart = False
            Exit Sub
        End If

        'Timers Stuff
        Time1 = Date.Now()
        ' A second click while a test runs clears vStart, yet the lines below still re-read the
        ' start level and enable both timers.
        If vStart = False Then
            vStart = True
            Me.nseg = 0
            pasounavez = False
        Else
            vStart = False
        End If
        vStartPercFirst = Me.BatteryLife1.BatteryLifePercent
        Me.Timer1.Enabled = True
        ' Stop before a fall stops Timer2 too, so a new test starts it again.
        Me.Timer2.Enabled = True
        ' Timing starts one point below the start level, which leaves out the partly used first
        ' point. With a start of 50, the clock starts when the reading first shows 49.
        Me.vstartforcalc = vStartPercFirst - 1
        vStartPerc = currentperc

        ' The fall must leave three points of headroom: at 50%, a target of 47 passes and 48 is
        ' refused. On refusal Timer1 stays enabled, but its ticks exit early because vStart is
        ' False.
        If Me.vPQty > (Me.vStartPercFirst - 3) Then
            Me.vStart = False
            MsgBox("Please select a value 3 % less than Current Battery Life Percent.")
        Else
            Me.Label4.Text = "Test in Progress!"

        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim vLastRes As Long
        Me.BatteryLife1.Refresh()
        Me.currentperc = Me.BatteryLife1.BatteryLifePercent
        Me.timetemp = Date.Now()

        If Me.vStart = True Then
            nseg = nseg + 1
            ' At 101 the counter wraps to 0 without setting the bar, so the next tick shows 1.
            If nseg <= 100 Then
                Me.ProgressBar1.Value = nseg
            Else
                nseg = 0
            End If

            ' Seconds elapsed since the last Start click, which set Time1.
            Label3.Text = Trim(timetemp.Subtract(Time1).TotalSeconds.ToString)
            Label3.Refresh()
        Else
            Exit Sub
        End If

        ' Set once, at the first tick seen at vstartforcalc, so the whole fall is timed.
        If vstartforcalc - currentperc = 0 And pasounavez = False Then
            timeforcalc = Date.Now()
            pasounavez = True
        End If

        ' Fires only when the fall since timing began equals vPQty exactly.
        If vstartforcalc - currentperc = vPQty Then
            Timer1.Enabled = False
            Time2 = Date.Now()
            ' Minutes per point times 100 gives the estimate, so a 3-point fall over 30 minutes
            ' yields 30 / 3 * 100 = 1000. Storing it in a Long keeps only a whole number.
            vLastRes = Math.Round((Time2.Subtract(timeforcalc).TotalMinutes / vPQty) * 100, 2)
            Me.Label4.Text = vLastRes.ToString & " Mins"
            vStart = False

            ' ShutDown powers the device off before the message box below is reached.
            If CheckBox1.Checked = True Then
                'TurnOFF
                ShutDown()
            End If
            MsgBox("The estimated Battery life (from 0 to 100%) of this battery, working in this conditions is: " & vLastRes.ToString() & " Mins")
        End If

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        vStart = False

        Time2 = Date.Now()
        ' Compares against the level saved at the last Start click. With no fall both timers stop;
        ' otherwise Label4 shows seconds since Time1.
        If vStartPercFirst - currentperc = 0 Then
            MsgBox("No enough data for calculations.")

            Me.Timer2.Enabled = False
            Me.Timer1.Enabled = False
        Else
            Label4.Text = Time2.Subtract(Time1).TotalSeconds.ToString
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Me.BatteryLife1.Update()
        Me.BatteryLife1.UpdateBatteryLife()
        Me.BatteryLife1.Refresh()
        Me.currentperc = Me.BatteryLife1.BatteryLifePercent

        ' Called on every tick so the device does not suspend during a test.
        SystemIdleTimerReset()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As OpenNETCF.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        OpenNETCF.VisualBasic.Interaction.Shell("http://www.sample-vendor.example/mobile.htm", OpenNETCF.VisualBasic.AppWinStyle.MinimizedFocus, False, -1)
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        ' Both timers are disabled before closing so no tick handler runs as the form goes away.
        Me.Timer2.Enabled = False
        Me.Timer1.Enabled = False
        Me.Close()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Dim msgVersion As String
        Dim myAssembly As System.Reflection.Assembly
        Dim myAssemblyName As System.Reflection.AssemblyName
        myAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        myAssemblyName = myAssembly.GetName()
        msgVersion = myAssemblyName.Version.ToString()

        msgVersion = "BattBench .NET " & msgVersion & vbCr & "By John Sample" & vbCr & vbCr & "Please report any bug to: " & "bugs@sample-vendor.example"
        MessageBox.Show(msgVersion, "Help", MessageBoxButtons.OK, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
    End Sub
End Class
