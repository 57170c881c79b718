''' <summary>
''' Main requires a model path as its first argument, creates the MDI main window and the other
''' shared forms, then loads the model and its force sets. Any load failure, including a missing
''' file, is logged and shown, and the program exits without opening a window. Only after a
''' successful load does the message loop run on the MDI form.
''' </summary>
Module Program

    ''' <summary>
    ''' Loads the model named on the command line and runs the main window.
    ''' </summary>
    Sub Main(ByVal Args() As String)
        Application.EnableVisualStyles()
        If Args.Length = 0 Then
            ShowMessage("Name a model file to open: CodeBase.exe <model file>", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        FORMMDI = New MDI_Form
        FORMWorkspace = New Form With {.Text = "Workspace"}
        FORMInput = New Form With {.Text = "Model Data"}
        FORMVisual = New Form With {.Text = "Visual Report"}
        FormGraphTabber = New GraphTabber_Form
        FORMOutput = New Output_Form
        Try
            ' A missing file is thrown rather than reported here, so it goes through the same
            ' log-and-message path as a failed load.
            If Not IO.File.Exists(Args(0)) Then Throw New IO.FileNotFoundException("The model file " & Args(0) & " does not exist.")
            LoadModel(Args(0))
            Read_INI_ForceSets()
        Catch ex As Exception
            WriteLog(ex)
            ShowMessage("The model could not be loaded." & vbCrLf & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End Try
        Application.Run(FORMMDI)
    End Sub

End Module
