<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.MNU_Main = New System.Windows.Forms.MenuStrip()
        Me.MNU_File = New System.Windows.Forms.ToolStripMenuItem("&File")
        Me.MNU_Exit = New System.Windows.Forms.ToolStripMenuItem("E&xit")
        Me.MNU_AnalysisSetup = New System.Windows.Forms.ToolStripMenuItem("&Analysis Setup")
        Me.MNU_RunModel = New System.Windows.Forms.ToolStripMenuItem("&Run Model")
        Me.MNU_Output = New System.Windows.Forms.ToolStripMenuItem("&Output")
        Me.MNU_Main.SuspendLayout()
        Me.SuspendLayout()
        Me.MNU_File.DropDownItems.Add(Me.MNU_Exit)
        Me.MNU_Main.Items.Add(Me.MNU_File)
        Me.MNU_Main.Items.Add(Me.MNU_AnalysisSetup)
        Me.MNU_Main.Items.Add(Me.MNU_RunModel)
        Me.MNU_Main.Items.Add(Me.MNU_Output)
        Me.MNU_Main.Name = "MNU_Main"
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.MNU_Main)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MNU_Main
        Me.Name = "MDI_Form"
        Me.MNU_Main.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents MNU_Main As System.Windows.Forms.MenuStrip
    Friend WithEvents MNU_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_AnalysisSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_RunModel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_Output As System.Windows.Forms.ToolStripMenuItem
End Class
