' Stand-in for the DevExpress WinForms library: XtraEditors.SimpleButton, a Button with the
' appearance and image settings that designer code sets on it.
Namespace DevExpress.XtraEditors

    Public Class SimpleButton
        Inherits System.Windows.Forms.Button

        Public ReadOnly Property Appearance As ButtonAppearance
        Public ReadOnly Property ImageOptions As ButtonImageOptions

        Public Sub New()
            Appearance = New ButtonAppearance(Me)
            ImageOptions = New ButtonImageOptions(Me)
        End Sub

        Public Class ButtonAppearance
            Private ReadOnly Owner As SimpleButton
            Public ReadOnly Property Options As New AppearanceOptions

            Friend Sub New(ByVal Button As SimpleButton)
                Owner = Button
            End Sub

            Public Property BackColor As System.Drawing.Color
                Get
                    Return Owner.BackColor
                End Get
                Set(ByVal Value As System.Drawing.Color)
                    Owner.BackColor = Value
                End Set
            End Property

            Public Property BorderColor As System.Drawing.Color
                Get
                    Return Owner.FlatAppearance.BorderColor
                End Get
                Set(ByVal Value As System.Drawing.Color)
                    Owner.FlatAppearance.BorderColor = Value
                End Set
            End Property
        End Class

        Public Class AppearanceOptions
            ''' <summary>
            ''' These flags are only stored: the colours below apply whatever they hold, and setting
            ''' a colour leaves its flag False, whereas DevExpress sets the flag with the colour and
            ''' uses the colour only while the flag is set.
            ''' </summary>
            Public Property UseBackColor As Boolean
            Public Property UseBorderColor As Boolean
        End Class

        Public Class ButtonImageOptions
            Private ReadOnly Owner As SimpleButton

            Friend Sub New(ByVal Button As SimpleButton)
                Owner = Button
            End Sub

            Public Property Image As System.Drawing.Image
                Get
                    Return Owner.Image
                End Get
                Set(ByVal Value As System.Drawing.Image)
                    Owner.Image = Value
                    Owner.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                    Owner.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
                End Set
            End Property
        End Class
    End Class

End Namespace
