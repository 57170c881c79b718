''' <summary>
''' A small window that shows what a long job is doing and offers to cancel it: its DialogResult
''' turns to Cancel when the user cancels.
''' </summary>
Friend Class Cancel_Form

    Friend Sub ShowGenericMessage(ByVal Title As String, ByVal Message As String, ByVal ShowCancel As Boolean)
        Text = Title
        BTN_Cancel.Visible = ShowCancel
        SetLabel(Message)
    End Sub

    Friend Sub SetLabel(ByVal Message As String)
        LBL_Message.Text = Message
        Refresh()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

End Class
