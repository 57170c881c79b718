''' <summary>
''' Shows a list of text lines in a form sized on request, with OK and Help buttons that can be
''' hidden; ShowDataWithList fills and sizes the form but leaves showing it to the caller.
''' </summary>
Friend Class General_Info_Form

    Friend Sub HideHelp()
        BTN_Help.Visible = False
    End Sub

    ''' <summary>
    ''' Lists the items; a width or height of 0 keeps the form's size.
    ''' </summary>
    Friend Sub ShowDataWithList(ByVal FormWidth As Integer, ByVal FormHeight As Integer, ByVal Items As List(Of String), ByVal ShowOK As Boolean, ByVal ModalDisplay As Boolean)
        If FormWidth > 0 Then Width = FormWidth
        If FormHeight > 0 Then Height = FormHeight
        LST_Info.Items.Clear()
        LST_Info.Items.AddRange(Items.ToArray)
        BTN_OK.Visible = ShowOK
    End Sub

    Private Sub BTN_Help_Click(sender As Object, e As EventArgs) Handles BTN_Help.Click
        RENVEVIAHelp(HelpSource.HelpEnum.None).OpenHelpFile()
    End Sub

End Class
