''' <summary>
''' Closes the dialog with an OK or Cancel result that the caller can read from DialogResult; the
''' Cancel path first shows a blocking "cancelled..." message box.
''' </summary>
Public Class CancelDialog

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        MsgBox("cancelled...")
        Me.Close()
    End Sub

End Class
