''' <summary>
''' Asks the user to choose one of two options; OptChosen is the chosen one, from 0. The form has
''' no help, remember or don't-show-again controls, so ShowHelp, ShowRemember and
''' ShowOnlyDontShowAgain change nothing, and NumOptions is at most 2.
''' </summary>
Friend Class General_RadioButtons_Form

    Friend NumOptions As Integer = 2
    Friend ShowHelp As Boolean
    Friend ShowRemember As Boolean
    Friend ShowOnlyDontShowAgain As Boolean

    Friend Property ShowCancel As Boolean
        Get
            Return BTN_Cancel.Visible
        End Get
        Set(ByVal Value As Boolean)
            BTN_Cancel.Visible = Value
        End Set
    End Property

    Friend ReadOnly Property OptChosen As Integer
        Get
            Return If(OPT_GeneralOptions_Option2.Checked, 1, 0)
        End Get
    End Property

End Class
