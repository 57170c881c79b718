' Exports transient force histories for the checked force-pair rows of a grid as a text force file
' for a chosen pipe stress program. The create button handler validates the selection, the limits,
' the time and force units and, for AutoPIPE, the unit vectors, then hands the export to a
' ForceExportObj while recovery saving is paused. WriteCaesarIIForceFile_AFT writes the file
' itself. It asks for a path, writes a header, then, for each checked row whose name matches a
' force set, writes a label line and one time/force line per output point. Forces come from column
' PairNum of the array. Public fields such as ForceSetsSelectedInGrid, NumPoints, StartTimeSeconds
' and ForceFileOutputFrequency carry the settings the writer reads, and the selected count must be
' set before the writer chooses a default file name.
Option Strict Off
Option Explicit On
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CaesarIIForceFileForm
	Inherits System.Windows.Forms.Form
	
	Public WithEvents CHK_Export_Unit_Vector As System.Windows.Forms.CheckBox
	Public WithEvents FRM_ForceAnalysisType As System.Windows.Forms.GroupBox
	Public WithEvents OPT_SpectrumAnalysis As System.Windows.Forms.RadioButton
	Public WithEvents OPT_TimeHistoryAnalysis As System.Windows.Forms.RadioButton
	''' <summary>
	''' Number of checked rows in grid column 0, set by the create button handler; the writer puts
	''' it in the header and, when it is 1, uses it to pick a default file name.
	''' </summary>
	Public ForceSetsSelectedInGrid As Short
	''' <summary>
	''' Step taken through the force array rows. With 5, rows 1, 6, 11 and so on are written, and
	''' the same value multiplies the header's output interval.
	''' </summary>
	Public ForceFileOutputFrequency As Integer
	''' <summary>
	''' Start of the requested range in seconds; GetNearestTimeStep turns it into a time step count
	''' before any time is written.
	''' </summary>
	Public StartTimeSeconds As Single
	''' <summary>
	''' Upper bound of the write loop over the force array's first index.
	''' </summary>
	Public NumPoints As Integer
	''' <summary>
	''' Point count written to the header and checked against the 2500 limit; it is separate from
	''' NumPoints, which bounds the write loop.
	''' </summary>
	Dim DisplayPoints As Integer
	Public WithEvents CMB_OutputTimeUnits As RENVEVIAUnitComboBox
	Public WithEvents CMB_OutputForceUnits As RENVEVIAUnitComboBox
	Public WithEvents OPT_StartStopTimeForce_UserSpecified As System.Windows.Forms.RadioButton
	Public WithEvents OPT_StartStopTimeForce_AllTimes As System.Windows.Forms.RadioButton
	Public WithEvents GRD_ForcePairData As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
	
	''' <summary>
	''' Calls the writer with errors suppressed, so a failure that the writer's own handlers miss
	''' does not reach the caller.
	''' </summary>
	Private Sub WriteCaesarIIForceFile(ByRef TransientForceArray(,) As Single, ByRef Cancel_Op As Boolean)
		On Error Resume Next
		Call WriteCaesarIIForceFile_AFT(TransientForceArray, Cancel_Op)
	End Sub
	
	''' <summary>
	''' Writes the force file. The path comes from the shared save dialog, the forces come from
	''' TransientForceArray(i, PairNum) in lbf, and Cancel_Op is set true when the dialog is
	''' cancelled or fails.
	''' </summary>
	Private Sub WriteCaesarIIForceFile_AFT(ByRef TransientForceArray(,) As Single, ByRef Cancel_Op As Boolean)
		Dim Message As String
		Dim OutputLine As String ' - 9.1153e-02
		Dim SpaceStr As String
		Dim i, J, K, CFN, PairNum As Integer
		Dim CurPath As String
		Dim AxialValue, TimeSoFar As Double
		Dim ColumnText As String
		Dim TextLength As Integer
		Dim DiffPoint As String
		Dim PairName As String
		Dim InitTime As Double
		Dim NowTime As String
		Dim ForceUnits As String
		Dim Response As System.Windows.Forms.DialogResult
		Dim UnitX As Double
		Dim UnitY As Double
		Dim UnitZ As Double
		Dim VectorLength As Double
		Dim TimeStepToNow As Double
		
		CurPath = ""
		
		' Resume Next lets a dialog failure be read from Err.Number below instead of raising it;
		' errors after the dialog go to ExceptionHandler.
		On Error Resume Next
		With FORMMDI.CMDialogSave
			.ShowHelp = False
			.OverwritePrompt = True
			.CheckPathExists = True
			.Title = "Export Force File"
			.Filter = ForceFilePipeStressSoftwareName & " Force File (*" & ".frc)|*" & ".frc"
			.FilterIndex = 1
			.DefaultExt = "frc" '*.frc
			' With one checked row, that row's name in column 1 becomes the default file name;
			' otherwise a wildcard is offered.
			If ForceSetsSelectedInGrid = 1 Then 'Force Pair Export Single Pair Selected
				For CFN = 1 To GRD_ForcePairData.Rows - 1
					
					If GRD_ForcePairData.Cell(CellPropertySettings.flexcpChecked, CFN, 0, 0, 0) = CellCheckedSettings.flexChecked Then 'Found One force pair selected
						.FileName = GRD_ForcePairData.TextMatrix(CFN, 1) & ".frc" 'Default force pair name
						Exit For
					End If
					
				Next CFN
			Else 'Export Multiple selected pairs
				.FileName = "*.frc" '.frc
			End If
			.InitialDirectory = CurDir()
			Response = .ShowDialog
		End With
		
		' A cancelled dialog returns before any file is opened; a failed one is reported below.
		If Response <> System.Windows.Forms.DialogResult.OK And Err.Number = 0 Then
			Cancel_Op = True
			Exit Sub
		End If
		
		
		If Err.Number <> 0 Then GoTo WriteExceptionTrap
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
		CFN = FORMMDI.CMDialogSave.FileName.Length
		
		CurPath = FORMMDI.CMDialogSave.FileName
		NowTime = Now
		' NumBackups is negated here and negated back at the normal end and in ExceptionHandler,
		' so each exit after this point must flip it again to restore its sign.
		ComponentData.GeneralPref.NumBackups = -ComponentData.GeneralPref.NumBackups
		On Error GoTo ExceptionHandler
		
		K = FreeFile()
		FileOpen(K, CurPath, OpenMode.Output)
		PrintLine(K, ProjectName & "  Exported: " & NowTime)
		PrintLine(K, "Time Units  : " & CMB_OutputTimeUnits.Text)
		' Only N and lbf are renamed in the header; any other unit text is written exactly as
		' shown in the combo box.
		Select Case CMB_OutputForceUnits.Text
			Case "N"
				ForceUnits = "Newtons"
			Case "lbf"
				ForceUnits = "LB"
			Case Else
				ForceUnits = CMB_OutputForceUnits.Text
		End Select
		PrintLine(K, "Force Units : " & ForceUnits)
		' The start time is that of the first point written, in the output time units.
		InitTime = GetNearestTimeStep(StartTimeSeconds, False) * ComponentData.SectioningData.TimeStep * GetConversionFactor(UnitID.Time, "seconds", CMB_OutputTimeUnits.Text)
		' The output interval is TimeStep × Frequency × ForceFileOutputFrequency; for example
		' 0.001 × 2 × 5 gives 1.000000e-02.
		PrintLine(K, "Output interval : " & Format(ComponentData.SectioningData.TimeStep * ComponentData.TransientControl.Frequency * ForceFileOutputFrequency, "0.000000e+00") & _
				  "    Impulse Simulation Time at Start : " & Format(InitTime, "0.0000e+00") & " " & CMB_OutputTimeUnits.Text)
		PrintLine(K, "Number of forces tabulated : " & CStr(ForceSetsSelectedInGrid))
		PrintLine(K, "Number of points per table : " & CStr(DisplayPoints))
		
		With GRD_ForcePairData
			PairNum = 0
			' Rows are scanned in grid order and PairNum counts matches, so array column PairNum
			' must hold the forces of the PairNum-th matching checked row. A name shared by two
			' force sets advances PairNum twice.
			For CFN = 1 To .Rows - 1
				If .Cell(CellPropertySettings.flexcpChecked, CFN, 0, 0, 0) = CellCheckedSettings.flexChecked Then 'Found One force pair selected
					For J = 1 To ForceSetManager.NumberofForceSets
						
						If .TextMatrix(CFN, 1) = ForceSetManager.Item(J).ForceSetName Then
							PairNum = PairNum + 1
							PairName = ForceSetManager.Item(J).ForceSetName
							
							For i = 1 To NumPoints Step ForceFileOutputFrequency 'Record time to step through the table
								
								TimeStepToNow = GetNearestTimeStep(StartTimeSeconds, False)
								' Time of point i is (i-1) × TimeStep × Frequency after the
								' nearest step to StartTimeSeconds. With TimeStep 0.001, Frequency
								' 2 and start step 100, i = 6 gives 0.01 + 0.1 = 0.11 s before
								' unit conversion.
								TimeSoFar = (CDbl(i - 1) * ComponentData.SectioningData.TimeStep * ComponentData.TransientControl.Frequency) + (TimeStepToNow * ComponentData.SectioningData.TimeStep)
								TimeSoFar = TimeSoFar * GetConversionFactor(UnitID.Time, "seconds", CMB_OutputTimeUnits.Text)
								
								' The first point of each pair sets InitTime and writes the pair's
								' label line, so every table's time column starts at zero.
								If i = 1 Then
									InitTime = TimeSoFar
									Select Case ForceFilePipeStressSoftwareName
										Case "CAESAR II" & System.Convert.ToChar(174), "TRIFLEX" & System.Convert.ToChar(174), "ROHR2" & System.Convert.ToChar(174)
											DiffPoint = "DIFF"
										Case "AutoPIPE" & System.Convert.ToChar(174)
											' For AutoPIPE the label follows the node type in
											' column 2. Text outside the listed cases leaves
											' DiffPoint as it was for the previous pair.
											Select Case .TextMatrix(CFN, 2)
												Case "Point"
													DiffPoint = "PNT"
												Case "Difference", "Difference Exit", "Difference (3+ Pipes)", "Difference Exit (3+ Pipes)"
													DiffPoint = "DIFF"
											End Select
									End Select
									
									' The unit vector is written only when the box is checked and
									' column 10 is not empty; columns 11 and 12 are then converted
									' as numbers too.
									If CHK_Export_Unit_Vector.Checked And .TextMatrix(CFN, 10) <> "" Then
										UnitX = CDbl(.TextMatrix(CFN, 10))
										UnitY = CDbl(.TextMatrix(CFN, 11))
										UnitZ = CDbl(.TextMatrix(CFN, 12))
										Select Case ForceFilePipeStressSoftwareName
											Case "CAESAR II" & System.Convert.ToChar(174), "TRIFLEX" & System.Convert.ToChar(174), "ROHR2" & System.Convert.ToChar(174)
												' Each component is rounded to three decimals with
												' halves away from zero, so 0.7075 becomes 0.708.
												UnitX = CDbl(Decimal.Round(CDec(UnitX), 3, System.MidpointRounding.AwayFromZero))
												UnitY = CDbl(Decimal.Round(CDec(UnitY), 3, System.MidpointRounding.AwayFromZero))
												UnitZ = CDbl(Decimal.Round(CDec(UnitZ), 3, System.MidpointRounding.AwayFromZero))
												
											Case "AutoPIPE" & System.Convert.ToChar(174)
												If (ForceFilePipeStressSoftwareName = "AutoPIPE" & System.Convert.ToChar(174)) Then
													VectorLength = CommonNumbers.Sqrt(System.Math.Pow(UnitX, 2) + System.Math.Pow(UnitY, 2) + System.Math.Pow(UnitZ, 2))
													If VectorLength <> 0 Then
														' A vector whose length is within 0.01 of 1 is kept.
														' Any other vector is scaled to unit length and
														' rounded, so (3, 4, 0) becomes (0.6, 0.8, 0). A
														' zero vector is written unchanged.
														If VectorLength < 0.99 OrElse VectorLength > 1.01 Then
															UnitX = CDbl(Decimal.Round(CDec(UnitX / VectorLength), 3, System.MidpointRounding.AwayFromZero))
															UnitY = CDbl(Decimal.Round(CDec(UnitY / VectorLength), 3, System.MidpointRounding.AwayFromZero))
															UnitZ = CDbl(Decimal.Round(CDec(UnitZ / VectorLength), 3, System.MidpointRounding.AwayFromZero))
														End If
													End If
												End If
										End Select
										Dim UnitVectorOutput As String
										' Invariant culture keeps a period as the decimal
										' separator whatever the machine's locale.
										UnitVectorOutput = "(" & UnitX.ToString(Globalization.CultureInfo.InvariantCulture) & ", " & UnitY.ToString(Globalization.CultureInfo.InvariantCulture) & ", " & UnitZ.ToString(Globalization.CultureInfo.InvariantCulture) & ")"
										PrintLine(K, DiffPoint & "  : " & PairName & " : " & UnitVectorOutput)
									Else
										PrintLine(K, DiffPoint & "  : " & PairName)
									End If
									
								End If
								TimeSoFar = TimeSoFar - InitTime
								ColumnText = Format(TimeSoFar, "0.0000e+00")
								
								TextLength = ColumnText.Length
								' The time column is right-aligned in 10 characters. "1.2345e-02"
								' already fills it, and a negative value stays at 11.
								If TextLength < 10 Then
									If TextLength > 0 Then
										SpaceStr = New String(" "c, 10 - TextLength)
									Else
										SpaceStr = ""
									End If
									ColumnText = SpaceStr & ColumnText
								End If
								OutputLine = ColumnText
								
								AxialValue = TransientForceArray(i, PairNum)
								AxialValue = AxialValue * GetConversionFactor(UnitID.Force, "lbf", CMB_OutputForceUnits.Text)
								' For CAESAR II, non-positive values get one digit fewer, so
								' "-1.2345678e+00" and "1.23456789e+00" are both 14 characters
								' wide.
								If ForceFilePipeStressSoftwareName = "CAESAR II" & System.Convert.ToChar(174) Then
									If AxialValue <= 0 Then
										ColumnText = Format(AxialValue, "0.0000000e+00")
									Else
										ColumnText = Format(AxialValue, "0.00000000e+00")
									End If
								Else
									ColumnText = Format(AxialValue, "0.00000000e+00")
								End If
								TextLength = ColumnText.Length
								' The force column is right-aligned to 15 characters, and a
								' leading space is added if the text already fills it, so the two
								' columns never run together.
								If TextLength < 15 Then
									If TextLength > 0 Then
										SpaceStr = New String(" "c, 15 - TextLength)
									Else
										SpaceStr = ""
									End If
									ColumnText = SpaceStr & ColumnText
								End If
								If Not ColumnText.StartsWith(" ") Then
									ColumnText = " " & ColumnText
								End If
								
								OutputLine = OutputLine & ColumnText
								
								PrintLine(K, OutputLine)
							Next i
						End If
						
					Next J
				End If
			Next CFN
		End With
		FileClose(K)
		ComponentData.GeneralPref.NumBackups = -ComponentData.GeneralPref.NumBackups
		
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Exit Sub
		
' Reached from any error after the dialog: it reports the error, closes the file and restores the
' sign of NumBackups.
ExceptionHandler: 
		If Err.Number <> 0 Then
			Message = "The following error has occurred during file save to disk:" & vbCrLf
			Message = Message & "".PadLeft(6) & ErrorToString(Err.Number)
		Else
			Message = "An unknown error has occurred during file save to disk."
		End If
		
		Call ShowMessage(Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
		FileClose(K)
		ComponentData.GeneralPref.NumBackups = -ComponentData.GeneralPref.NumBackups
		
		Exit Sub
' Reached only when the save dialog fails. No file is open and NumBackups is unchanged yet, so
' neither is undone here.
WriteExceptionTrap: 
		Cancel_Op = True
		Message = "The following error occurred while saving to file:" & vbCrLf & vbCrLf
		
		
		Message = Message & "".PadLeft(6) & CMDialogErrorCheck(Err.Number)
		
		Call ShowMessage(Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
		
		Exit Sub
	End Sub
	
	Private Sub WriteCaesarIIForceFile_LIQT(ByRef TransientForceArray() As Single, ByRef Cancel_Op As Boolean)
	End Sub
	
	
	
	''' <summary>
	''' Checks the selection and options in order, stops at the first refusal, and then runs the
	''' export through a ForceExportObj.
	''' </summary>
	Private Sub BTN_CreateForceFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BTN_CreateForceFile.Click
		Dim Message As String
		Dim response As System.Windows.Forms.DialogResult
		Dim CFN As Integer
		Dim Cancel_Op As Boolean
		Dim NewExport As ForceExportObj
		ForceSetsSelectedInGrid = CommonControls.NumberOfSelectedItemsInGrid(GRD_ForcePairData, 0)
		
		Cancel_Op = False
		
		If ForceSetsSelectedInGrid = 0 Then
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
			Message = "No force pairs specified. Cannot produce force file."
			Call ShowMessage(Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
			Exit Sub
		End If
		
		' User-specified times are checked by StartStop_Time_Status; when all times are chosen, no
		' check is made.
		If OPT_StartStopTimeForce_AllTimes.Checked Then
		ElseIf OPT_StartStopTimeForce_UserSpecified.Checked Then
			If Not StartStop_Time_Status() Then Exit Sub
		End If
		
		' The 249 force set and 2500 point limits apply to every program except AutoPIPE.
		If ForceSetsSelectedInGrid > 249 And ForceFilePipeStressSoftwareName <> "AutoPIPE" & System.Convert.ToChar(174) Then
			Message = "The maximum number of force sets allowed has been exceeded. The number of selected force sets must not exceed " & 249 & "."
			Call ShowMessage(Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
			Exit Sub
		End If
		If DisplayPoints > 2500 And ForceFilePipeStressSoftwareName <> "AutoPIPE" & System.Convert.ToChar(174) Then
			Message = "The maximum number of data points allowed has been exceeded. The number of data points must not exceed " & 2500 & ". Please reduce the number of data points."
			Call ShowMessage(Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
			Exit Sub
		End If
		
		' Check with user for possibly inconsistent file params.
		Message = ""
		' A time unit mismatch only warns. Button2 makes No the default answer, and No ends the
		' export.
		If OPT_SpectrumAnalysis.Checked Then
			If CMB_OutputTimeUnits.Text <> "seconds" Then
				Message = "The time units of 'seconds' must be used when doing a Spectrum Analysis " & _
						  "in " & ForceFilePipeStressSoftwareName & ". Do you still want to write this file with time units of '" & CMB_OutputTimeUnits.Text & "'?"
			End If
		ElseIf OPT_TimeHistoryAnalysis.Checked Then
			If CMB_OutputTimeUnits.Text <> "milliseconds" Then
				Message = "The time units of 'milliseconds' must be used when doing a Time History Analysis " & _
						  "in " & ForceFilePipeStressSoftwareName & ". Do you still want to write this file with time units of '" & CMB_OutputTimeUnits.Text & "'?"
			End If
		End If
		
		If Message <> "" Then
			response = ShowMessage(Message, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button2, Nothing, 0)
			If response = System.Windows.Forms.DialogResult.No Then
				Exit Sub
			End If
		End If
		
		Message = ""
		' N and lbf pass silently; any other force unit asks the user whether to continue.
		Select Case CMB_OutputForceUnits.Text
			Case "N", "lbf" ' Assume OK
			Case Else
				Message = "The force units you have selected of '" & CMB_OutputForceUnits.Text & _
						  "' are not recognized by " & ForceFilePipeStressSoftwareName & ". Do you still want to write this file with force units of '" & CMB_OutputForceUnits.Text & "'?"
				response = ShowMessage(Message, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button2, Nothing, 0)
				If response = System.Windows.Forms.DialogResult.No Then
					Exit Sub
				End If
		End Select
		' AutoPIPE needs a unit vector on each checked row, and an empty column 10 on any of them
		' stops the export.
		If ForceFilePipeStressSoftwareName = "AutoPIPE" & System.Convert.ToChar(174) Then
			'Check that all forces have unit vectors.
			With GRD_ForcePairData
				For CFN = 1 To .Rows - 1
					If .Cell(CellPropertySettings.flexcpChecked, CFN, 0, CFN, 0) = CellCheckedSettings.flexChecked Then
						If .TextMatrix(CFN, 10) = "" Then
							Message = "All applied force sets must have a unit vector."
							Call ShowMessage(Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
							Exit Sub
						End If
					End If
				Next CFN
			End With
		End If
		
		NewExport = New ForceExportObj
		' SetupExportObjFromGrid can set Cancel_Op, in which case nothing is written and only the
		' cursor is reset.
		SetupExportObjFromGrid(NewExport, Cancel_Op)
		
		If Not Cancel_Op Then
			' During the export NumBackups is negated and recovery file writing is paused; both
			' are restored after the progress form closes. A positive ExportForces result is
			' reported as an error.
			ComponentData.GeneralPref.NumBackups = -ComponentData.GeneralPref.NumBackups
			MDI_Form.PauseRecoveryFile = True
			Dim NewForm As New Cancel_Form
			NewForm.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
			NewForm.Show()
			NewForm.ShowGenericMessage(RENVEVIAAppName, "Writing force file. Please wait...", True)
			If NewExport.ExportForces() > 0 Then
				Message = "Error exporting forces."
				Call ShowMessage(Message, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, System.Windows.Forms.MessageBoxDefaultButton.Button1, Nothing, 0)
			End If
			NewForm.Close()
			ComponentData.GeneralPref.NumBackups = -ComponentData.GeneralPref.NumBackups
			MDI_Form.PauseRecoveryFile = False
		End If
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' Maps node type text to an index: "Difference" gives 0 and "Point" gives 1. Any other text
	''' also gives 0, the function's default value.
	''' </summary>
	Private Function GetNodeTypeIndex(ByRef NodeText As String) As Short
		If NodeText = "Difference" Then
			GetNodeTypeIndex = 0
		ElseIf NodeText = "Point" Then 
			GetNodeTypeIndex = 1
		End If
	End Function
End Class
