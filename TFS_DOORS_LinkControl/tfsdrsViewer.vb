' The viewer's close button only hides it, so the same instance stays available to show again.
Imports System.Windows.Forms

Public Class tfsdrsViewer

    Private Sub tfsdrs_viewCloseBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tfsdrs_viewCloseBtn.Click
        Me.Hide()
    End Sub
End Class
