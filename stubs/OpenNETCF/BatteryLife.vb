' Stand-in for OpenNETCF's BatteryLife control: a bar at the device's battery level, which is read
' from the file named by BATTERY_CAPACITY_FILE, else from Linux's /sys/class/power_supply/BAT0/capacity.
Namespace Windows.Forms

    Public Class BatteryLife
        Inherits Control

        Public ReadOnly Property BatteryLifePercent() As Integer
            Get
                Dim capacityFile As String = Environment.GetEnvironmentVariable("BATTERY_CAPACITY_FILE")
                If String.IsNullOrEmpty(capacityFile) Then capacityFile = "/sys/class/power_supply/BAT0/capacity"
                Return Integer.Parse(IO.File.ReadAllText(capacityFile).Trim())
            End Get
        End Property

        ' Reads the level again and redraws the bar.
        Public Sub UpdateBatteryLife()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim percent As Integer = BatteryLifePercent
            e.Graphics.FillRectangle(Brushes.LimeGreen, 0, 0, (Width - 1) * percent \ 100, Height - 1)
            e.Graphics.DrawRectangle(Pens.Black, 0, 0, Width - 1, Height - 1)
            e.Graphics.DrawString(percent & "%", Font, Brushes.Black, 2, 1)
        End Sub
    End Class

End Namespace
