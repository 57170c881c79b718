<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MDI_Form
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.MNU_Main = New System.Windows.Forms.MenuStrip()
        Me.MNU_File = New System.Windows.Forms.ToolStripMenuItem("&File")
        Me.MNU_Exit = New System.Windows.Forms.ToolStripMenuItem("E&xit")
        Me.MNU_AnalysisSetup = New System.Windows.Forms.ToolStripMenuItem("&Analysis Setup")
        Me.MNU_RunModel = New System.Windows.Forms.ToolStripMenuItem("&Run Model")
        Me.MNU_GraphResults = New System.Windows.Forms.ToolStripMenuItem("&Graph Results")
        Me.GraphList = New GraphList_Panel With {.Dock = System.Windows.Forms.DockStyle.Left, .Width = 180, .Visible = False}
        Me.MNU_ForceFiles = New System.Windows.Forms.ToolStripMenuItem("&Force Files")
        Me.MNU_ForceFileCaesarII = New System.Windows.Forms.ToolStripMenuItem("CAESAR II" & Chr(174))
        Me.MNU_ForceFileTriflex = New System.Windows.Forms.ToolStripMenuItem("TRIFLEX" & Chr(174))
        Me.MNU_ForceFileRohr2 = New System.Windows.Forms.ToolStripMenuItem("ROHR2" & Chr(174))
        Me.MNU_ForceFileAutoPIPE = New System.Windows.Forms.ToolStripMenuItem("AutoPIPE" & Chr(174))
        Me.MNU_Output = New System.Windows.Forms.ToolStripMenuItem("&Output")
        Me.MNU_ExcelExport = New System.Windows.Forms.ToolStripMenuItem("&Excel Export Manager")
        Me.MNU_Main.SuspendLayout()
        Me.SuspendLayout()
        Me.MNU_File.DropDownItems.Add(Me.MNU_Exit)
        Me.MNU_Main.Items.Add(Me.MNU_File)
        Me.MNU_Main.Items.Add(Me.MNU_AnalysisSetup)
        Me.MNU_Main.Items.Add(Me.MNU_RunModel)
        Me.MNU_Main.Items.Add(Me.MNU_GraphResults)
        Me.MNU_ForceFiles.DropDownItems.AddRange({Me.MNU_ForceFileCaesarII, Me.MNU_ForceFileTriflex, Me.MNU_ForceFileRohr2, Me.MNU_ForceFileAutoPIPE})
        Me.MNU_ForceFiles.Enabled = False
        Me.MNU_Main.Items.Add(Me.MNU_ForceFiles)
        Me.MNU_Main.Items.Add(Me.MNU_Output)
        Me.MNU_Main.Items.Add(Me.MNU_ExcelExport)
        Me.MNU_Main.Name = "MNU_Main"
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.GraphList)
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
    Friend WithEvents MNU_GraphResults As System.Windows.Forms.ToolStripMenuItem
    Friend GraphList As GraphList_Panel
    Friend WithEvents MNU_ForceFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_ForceFileCaesarII As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_ForceFileTriflex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_ForceFileRohr2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_ForceFileAutoPIPE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_Output As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MNU_ExcelExport As System.Windows.Forms.ToolStripMenuItem
End Class
