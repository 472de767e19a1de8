' Stand-in for OpenNETCF's Visual Basic helpers: Shell hands its path to xdg-open (Debian's
' xdg-utils), which opens a web address in the browser, or in $BROWSER where that is set.
Namespace VisualBasic

    Public Enum AppWinStyle
        MinimizedFocus = 2
    End Enum

    Public Class Interaction

        Public Shared Sub Shell(ByVal pathName As String, ByVal style As AppWinStyle, ByVal wait As Boolean, ByVal timeout As Integer)
            Dim startInfo As New ProcessStartInfo("xdg-open", """" & pathName & """")
            startInfo.UseShellExecute = False
            Dim opened As Process = Process.Start(startInfo)
            If wait Then opened.WaitForExit(timeout)
        End Sub
    End Class

End Namespace
