' Stand-in for OpenNETCF's LinkLabel: a label shown as a link that raises LinkClicked when clicked.
Namespace Windows.Forms

    Public Class LinkLabel
        Inherits Label

        Public Event LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)

        Public Sub New()
            ForeColor = Color.Blue
            Cursor = Cursors.Hand
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            RaiseEvent LinkClicked(Me, New LinkLabelLinkClickedEventArgs())
        End Sub
    End Class

    Public Class LinkLabelLinkClickedEventArgs
        Inherits EventArgs
    End Class

End Namespace
