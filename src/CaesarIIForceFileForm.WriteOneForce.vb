' Writes one force set's time series to a .frc text file in the layout of the selected target
' pipe-stress program, and presets export options when the analysis type changes. The caller
' passes the force array, the grid row and the set's column, and WriteOneForceToForceFile writes a
' header, a table title line and one time/force row per output point. In time-history mode only
' the first set (ForceSetIndex 1) shows a save dialog; its base name is kept in
' NameForTimeHistoryFiles so later sets are written beside it with no prompt. Cancel_Op tells the
' caller to stop exporting the rest.
Partial Friend Class CaesarIIForceFileForm
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Save path chosen for the first time-history set with any ".frc" removed, e.g.
	''' "C:\out\run.frc" becomes "C:\out\run". Later sets append " - &lt;set name&gt;.frc" to it.
	''' </summary>
	Private NameForTimeHistoryFiles As String

	''' <summary>
	''' CheckedChanged fires on uncheck as well, so only the newly checked option applies its
	''' defaults. Only the first Case changes anything: unit vectors on, seconds, and force units
	''' reset to N or lbf by the SI default unless already one of those.
	''' </summary>
	Private Sub OPT_SpectrumAnalysis_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_SpectrumAnalysis.CheckedChanged
		If Not OPT_SpectrumAnalysis.Checked Then
			Return
		End If

		Select Case ForceFilePipeStressSoftwareName
			Case "CAESAR II" & Convert.ToChar(&HAE)
				CHK_Export_Unit_Vector.Checked = True
				CMB_OutputTimeUnits.Text = "seconds"
				If CMB_OutputForceUnits.Text <> "lbf" AndAlso CMB_OutputForceUnits.Text <> "N" Then
					If ComponentData.ParameterData.SIDefault Then
						CMB_OutputForceUnits.Text = "N"
					Else
						CMB_OutputForceUnits.Text = "lbf"
					End If
				End If

			Case "TRIFLEX" & Convert.ToChar(&HAE), "ROHR2" & Convert.ToChar(&HAE)


			Case "AutoPIPE" & Convert.ToChar(&HAE)


		End Select
	End Sub

	''' <summary>
	''' Mirror of the spectrum handler for the first Case target, with unit vectors off and
	''' milliseconds as the time unit.
	''' </summary>
	Private Sub OPT_TimeHistoryAnalysis_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OPT_TimeHistoryAnalysis.CheckedChanged
		If Not OPT_TimeHistoryAnalysis.Checked Then
			Return
		End If

		Select Case ForceFilePipeStressSoftwareName
			Case "CAESAR II" & Convert.ToChar(&HAE)
				CHK_Export_Unit_Vector.Checked = False
				CMB_OutputTimeUnits.Text = "milliseconds"
				If CMB_OutputForceUnits.Text <> "lbf" AndAlso CMB_OutputForceUnits.Text <> "N" Then
					If ComponentData.ParameterData.SIDefault Then
						CMB_OutputForceUnits.Text = "N"
					Else
						CMB_OutputForceUnits.Text = "lbf"
					End If
				End If

			Case "TRIFLEX" & Convert.ToChar(&HAE), "ROHR2" & Convert.ToChar(&HAE)


			Case "AutoPIPE" & Convert.ToChar(&HAE)


		End Select
	End Sub

	''' <summary>
	''' Any error the worker leaves unhandled is swallowed here, so the caller only learns of
	''' failure through Cancel_Op or the message the worker shows.
	''' </summary>
	Private Sub WriteOneForceToForceFile(ByRef TransientForceArray(,) As Single, ByVal RowInGRD_ForcePairData As Single, ByVal ForceSetIndex As Single, ByRef Cancel_Op As Boolean)
		On Error Resume Next
		WriteOneForceToForceFile_RENVEVIA(TransientForceArray, RowInGRD_ForcePairData, ForceSetIndex, Cancel_Op)
	End Sub

	<System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
	Private Sub WriteOneForceToForceFile_RENVEVIA(ByRef TransientForceArray(,) As Single, ByVal RowInGRD_ForcePairData As Single, ByVal ForceSetIndex As Single, ByRef Cancel_Op As Boolean)
		Dim j, k As Integer
		Dim FirstStep As Double
		Dim OutputString As String
		Dim OneStepString As String
		Dim OneStepForceString As String
		Dim TextLength As Integer
		Dim FNum As Integer
		Dim CurrentSetName As String
		Dim ErrMessage As String
		Dim UnitString As String
		Dim FileSaved As String
		Dim StepTime As Double
		Dim OutputForce As Double
		Dim StepNumber As Double
		Dim PadSpaces As String
		Dim OutputFileName As String = ""
		Dim Response As DialogResult
		Dim UnitVectorX As Double
		Dim UnitVectorY As Double
		Dim UnitVectorZ As Double
		Dim ForceComponentType As String
		Dim UnitVectorString As String
		Dim VectorLength As Double

		' SetVariables

		On Error Resume Next

		' Later time-history sets reuse the base name from set 1 and skip the dialog; set 1 and
		' every spectrum export go through the dialog.
		If OPT_TimeHistoryAnalysis.Checked AndAlso ForceSetIndex > 1 Then
			Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
			OutputFileName = NameForTimeHistoryFiles & " - " & GRD_ForcePairData.TextMatrix(RowInGRD_ForcePairData, 1) & ".frc"
		Else
			With FORMMDI.CMDialogSave
				.ShowHelp = False
				.OverwritePrompt = True
				.CheckPathExists = True
				.Title = "Export Force File"
				.Filter = ForceFilePipeStressSoftwareName & " Force File (*.frc)|*.frc"
				.FilterIndex = 1
				.DefaultExt = "frc"
				.FileName = GRD_ForcePairData.TextMatrix(RowInGRD_ForcePairData, 1) & ".frc"
				.InitialDirectory = CurDir()
				Response = .ShowDialog
			End With

			' Cancel_Op tells the caller to stop exporting the remaining sets. A dialog that failed
			' is reported below.
			If Not Response = DialogResult.OK AndAlso Err.Number = 0 Then
				Cancel_Op = True
				Exit Sub
			End If

			If Err.Number <> 0 Then
				Cancel_Op = True
				ErrMessage = ("The following error occurred while saving to file:" + vbNewLine + vbNewLine + "".PadLeft(6)) & CMDialogErrorCheck(Err.Number)
				ShowMessage(ErrMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
				Exit Sub
			Else
				Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

				OutputFileName = FORMMDI.CMDialogSave.FileName

				' Keep the base name and rename the file so set 1 follows the same "<base> -
				' <set>.frc" pattern as the sets after it.
				If OPT_TimeHistoryAnalysis.Checked Then
					If OutputFileName.Contains(".frc") Then
						NameForTimeHistoryFiles = OutputFileName.Substring(0, OutputFileName.Length - 4)
					Else
						NameForTimeHistoryFiles = OutputFileName
					End If

					OutputFileName = NameForTimeHistoryFiles & " - " & GRD_ForcePairData.TextMatrix(RowInGRD_ForcePairData, 1) & ".frc"
				End If
			End If
		End If


		FileSaved = Now

		' The backup count is negated for the whole write and negated back on both the success and
		' the error exit, so each path must flip it exactly once.
		ComponentData.GeneralPref.NumBackups = -ComponentData.GeneralPref.NumBackups

		' Open the file for Output
		On Error GoTo CloseFileAndExit
		' From here errors jump to the handler, which closes the file, instead of being skipped.
		FNum = FreeFile()
		FileOpen(FNum, OutputFileName, OpenMode.Output)

		' Output headers
		PrintLine(FNum, ProjectName & "  Exported: " & FileSaved)
		PrintLine(FNum, "Time Units  : " & CMB_OutputTimeUnits.Text)

		Select Case CMB_OutputForceUnits.Text
			Case "N"
				UnitString = "Newtons"
			Case "lbf"
				UnitString = "LB"
			Case Else
				UnitString = CMB_OutputForceUnits.Text
		End Select
		PrintLine(FNum, "Force Units : " & UnitString)
		' The start time is that of the first point written, in the output time units.
		FirstStep = GetNearestTimeStep(StartTimeSeconds, False) * ComponentData.SectioningData.TimeStep * GetConversionFactor(UnitID.Time, "seconds", CMB_OutputTimeUnits.Text)

		' Interval is TimeStep × Frequency × ForceFileOutputFrequency; e.g. 0.001 × 2 × 3 gives
		' "6.000000e-03".
		PrintLine(FNum, "Output interval : " & Format(ComponentData.SectioningData.TimeStep * ComponentData.TransientControl.Frequency * ForceFileOutputFrequency, "0.000000e+00") & "    Impulse Simulation Time at Start : " & Format(FirstStep, "0.0000e+00") & " " & CMB_OutputTimeUnits.Text)
		PrintLine(FNum, "Number of forces tabulated : 1")
		PrintLine(FNum, "Number of points per table : " & DisplayPoints)

		With GRD_ForcePairData

			' Get to the correct row
			For j = 1 To ForceSetManager.NumberofForceSets
				' Every force set whose name equals the row's name in column 1 is written; if none
				' matches, only the header is written.
				If .TextMatrix(RowInGRD_ForcePairData, 1) = ForceSetManager(j).ForceSetName Then

					CurrentSetName = ForceSetManager(j).ForceSetName

					' Every ForceFileOutputFrequency-th point is written; NumPoints 10 with a step
					' of 3 gives k = 1, 4, 7, 10.
					For k = 1 To NumPoints Step ForceFileOutputFrequency

						'compute zero based current time.
						StepNumber = GetNearestTimeStep(StartTimeSeconds, False)

						' Before conversion, with TimeStep 0.001 s, Frequency 2, StepNumber 50 and
						' k = 4: 3 × 0.002 + 50 × 0.001 = 0.056 s.
						StepTime = (k - 1) * ComponentData.SectioningData.TimeStep * ComponentData.TransientControl.Frequency + StepNumber * ComponentData.SectioningData.TimeStep

						' Convert the time and force values to the output units
						' selected by the user

						StepTime *= GetConversionFactor(UnitID.Time, "seconds", CMB_OutputTimeUnits.Text)

						' The table's title line is written once, just before the first data row.
						' FirstStep is set to the first row's time, which equals the header start
						' time, so rows begin at zero.
						If k = 1 Then
							FirstStep = StepTime

							Select Case ForceFilePipeStressSoftwareName
								Case "CAESAR II" & Convert.ToChar(&HAE), "TRIFLEX" & Convert.ToChar(&HAE), "ROHR2" & Convert.ToChar(&HAE)
									ForceComponentType = "DIFF"
								' This target takes the force type from grid column 2: "Point"
								' gives PNT and "Difference" gives DIFF.
								Case "AutoPIPE" & Convert.ToChar(&HAE)

									Select Case .TextMatrix(RowInGRD_ForcePairData, 2)

										Case "Point"
											ForceComponentType = "PNT"
										Case "Difference"
											ForceComponentType = "DIFF"

									End Select
							End Select


							' Only column 10 is tested here, yet columns 11 and 12 are parsed too;
							' AllForceSetsHaveUnitVectors checks all three across the grid.
							If CHK_Export_Unit_Vector.Checked And .TextMatrix(RowInGRD_ForcePairData, 10) <> "" Then
								'coming here means the user is exporting unit vectors along with force
								'value at each time step - ref defect 839

								UnitVectorX = CDbl(.TextMatrix(RowInGRD_ForcePairData, 10))
								UnitVectorY = CDbl(.TextMatrix(RowInGRD_ForcePairData, 11))
								UnitVectorZ = CDbl(.TextMatrix(RowInGRD_ForcePairData, 12))

								Select Case ForceFilePipeStressSoftwareName
									Case "CAESAR II" & Convert.ToChar(&HAE), "TRIFLEX" & Convert.ToChar(&HAE), "ROHR2" & Convert.ToChar(&HAE)

										' Three decimals with midpoints rounded away from zero, so
										' 0.7075 becomes 0.708.
										UnitVectorX = Decimal.Round(CDec(UnitVectorX), 3, MidpointRounding.AwayFromZero)
										UnitVectorY = Decimal.Round(CDec(UnitVectorY), 3, MidpointRounding.AwayFromZero)
										UnitVectorZ = Decimal.Round(CDec(UnitVectorZ), 3, MidpointRounding.AwayFromZero)

									Case "AutoPIPE" & Convert.ToChar(&HAE)
										If ForceFilePipeStressSoftwareName = "AutoPIPE" & Convert.ToChar(&HAE) Then

											VectorLength = CommonNumbers.Sqrt(UnitVectorX ^ 2 + UnitVectorY ^ 2 + UnitVectorZ ^ 2)
											' A zero length is skipped to avoid dividing by zero,
											' and lengths within 0.99–1.01 are kept unrounded. (3,
											' 4, 0) has length 5 and becomes (0.6, 0.8, 0).
											If VectorLength <> 0 AndAlso (VectorLength < 0.99 OrElse VectorLength > 1.01) Then
												UnitVectorX = Decimal.Round(CDec(UnitVectorX / VectorLength), 3, MidpointRounding.AwayFromZero)
												UnitVectorY = Decimal.Round(CDec(UnitVectorY / VectorLength), 3, MidpointRounding.AwayFromZero)
												UnitVectorZ = Decimal.Round(CDec(UnitVectorZ / VectorLength), 3, MidpointRounding.AwayFromZero)
											End If
										End If
								End Select

								' Invariant culture keeps '.' as the decimal mark whatever the
								' machine's locale.
								UnitVectorString = "(" & UnitVectorX.ToString(Globalization.CultureInfo.InvariantCulture) & ", " & UnitVectorY.ToString(Globalization.CultureInfo.InvariantCulture) & ", " & UnitVectorZ.ToString(Globalization.CultureInfo.InvariantCulture) & ")"
								PrintLine(FNum, ForceComponentType & "  : " & CurrentSetName & " : " & UnitVectorString)
							Else

								PrintLine(FNum, ForceComponentType & "  : " & CurrentSetName)
							End If

						End If

						StepTime = StepTime - FirstStep

						OneStepString = Format(StepTime, "0.0000e+00")

						TextLength = OneStepString.Length

						' Time is right-aligned in 10 characters; "5.0000e-03" already fills it.
						If TextLength < 10 Then
							If TextLength > 0 Then
								PadSpaces = Space(10 - TextLength)
							Else
								PadSpaces = ""
							End If
							OneStepString = PadSpaces & OneStepString
						End If

						OutputString = OneStepString
						' Row k of the array is the time point and column ForceSetIndex is this
						' set.
						OutputForce = TransientForceArray(k, ForceSetIndex)

						' convert the forces to selected output unit
						OutputForce *= GetConversionFactor(UnitID.Force, "lbf", CMB_OutputForceUnits.Text)


						If ForceFilePipeStressSoftwareName = "CAESAR II" & Convert.ToChar(&HAE) Then
							' With the first target, non-positive values get one decimal fewer, so
							' "-1.2345678e+03" matches the 14-character "1.23456789e+03".
							If OutputForce <= 0 Then
								OneStepForceString = Format(OutputForce, "0.0000000e+00")
							Else
								OneStepForceString = Format(OutputForce, "0.00000000e+00")
							End If
						Else
							OneStepForceString = Format(OutputForce, "0.00000000e+00")
						End If

						TextLength = OneStepForceString.Length

						' Force is right-aligned in 15 characters, so 14-character values get one
						' space.
						If TextLength < 15 Then
							If TextLength > 0 Then
								PadSpaces = Space(15 - TextLength)
							Else
								PadSpaces = ""
							End If
							OneStepForceString = PadSpaces & OneStepForceString
						End If

						' A 15-character value such as "-1.23456789e+03" has no padding, so a
						' space is prefixed to keep the time and force columns apart.
						If OneStepForceString.StartsWith(" ") Then

						Else
							OneStepForceString = " " & OneStepForceString
						End If

						OutputString &= OneStepForceString


						PrintLine(FNum, OutputString)

					Next k
				End If
			Next j
		End With

		' Successful output complete
		FileClose(FNum)
		ComponentData.GeneralPref.NumBackups = -ComponentData.GeneralPref.NumBackups
		Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default

		' Prevents the success path from falling through into the error handler.
		Exit Sub
		' Something went terribly wrong and file could not be saved
CloseFileAndExit:
		' The file is closed, the backup count restored, and Cancel_Op is left unchanged.
		If Err.Number = 0 Then
			ErrMessage = "An unknown error has occurred during file save to disk."
		Else
			ErrMessage = "The following error has occurred during file save to disk:" & vbNewLine
			ErrMessage = ErrMessage & Space(6) & ErrorToString((Err.Number))
		End If
		ShowMessage(ErrMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me, HelpSource.HelpEnum.None, MessageBoxDefaultButton.Button1, Nothing, CType(0, MessageBoxOptions))
		' Closes the file even when the failure came after it was opened, and restores the backup
		' count.
		FileClose(FNum)
		ComponentData.GeneralPref.NumBackups = -ComponentData.GeneralPref.NumBackups

	End Sub

	''' <summary>
	''' True only when every grid row from 1 up has all three vector columns 10–12 filled; row 0 is
	''' not checked, and a grid with no rows past it returns True.
	''' </summary>
	Private Function AllForceSetsHaveUnitVectors() As Boolean
		Dim j As Integer

		With GRD_ForcePairData

			For j = 1 To .Rows - 1
				If .TextMatrix(j, 10) = "" OrElse .TextMatrix(j, 11) = "" OrElse .TextMatrix(j, 12) = "" Then
					Return False
				End If
			Next j

		End With

		Return True
	End Function

End Class
