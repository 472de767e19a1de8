Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents BatteryLife1 As OpenNETCF.Windows.Forms.BatteryLife
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As OpenNETCF.Windows.Forms.LinkLabel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.BatteryLife1 = New OpenNETCF.Windows.Forms.BatteryLife
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Timer2 = New System.Windows.Forms.Timer
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New OpenNETCF.Windows.Forms.LinkLabel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'BatteryLife1
        '
        Me.BatteryLife1.Location = New System.Drawing.Point(40, 32)
        Me.BatteryLife1.Size = New System.Drawing.Size(168, 16)
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(40, 80)
        Me.Button1.Size = New System.Drawing.Size(72, 24)
        Me.Button1.Text = "Start Test"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 56)
        Me.Label1.Size = New System.Drawing.Size(112, 16)
        Me.Label1.Text = "For How Long in %:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(136, 52)
        Me.TextBox1.Size = New System.Drawing.Size(40, 22)
        Me.TextBox1.Text = "TextBox1"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(24, 128)
        Me.Label2.Size = New System.Drawing.Size(176, 16)
        Me.Label2.Text = "Test has been running for (segs):"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(64, 144)
        Me.Label3.Size = New System.Drawing.Size(112, 16)
        Me.Label3.Text = "Label3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(128, 80)
        Me.Button2.Size = New System.Drawing.Size(72, 24)
        Me.Button2.Text = "Stop"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(40, 208)
        Me.Label4.Size = New System.Drawing.Size(168, 16)
        Me.Label4.Text = "Label4"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 184)
        Me.Label5.Size = New System.Drawing.Size(208, 16)
        Me.Label5.Text = "Total Battery Life in this condition:"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline)
        Me.LinkLabel1.Location = New System.Drawing.Point(72, 8)
        Me.LinkLabel1.Size = New System.Drawing.Size(128, 16)
        Me.LinkLabel1.Text = "Sample-Vendor.example"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(24, 232)
        Me.Label6.Size = New System.Drawing.Size(200, 16)
        Me.Label6.Text = "Please uncheck the Turn Off Backlight"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(24, 248)
        Me.Label7.Size = New System.Drawing.Size(176, 20)
        Me.Label7.Text = "in Start\Settings\BackLight"
        '
        'CheckBox1
        '
        Me.CheckBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.CheckBox1.Location = New System.Drawing.Point(24, 112)
        Me.CheckBox1.Size = New System.Drawing.Size(192, 16)
        Me.CheckBox1.Text = "Turn Off at the end of the Test."
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem1.MenuItems.Add(Me.MenuItem2)
        Me.MenuItem1.Text = "Menu"
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "Exit"
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "Version"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(16, 168)
        Me.ProgressBar1.Size = New System.Drawing.Size(208, 8)
        '
        'Form1
        '
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BatteryLife1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Text = "BattBench .NET"

    End Sub
End Class
