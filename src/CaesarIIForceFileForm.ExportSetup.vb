' Builds the settings and per-force-set data needed to write a force file for a pipe stress
' program, and defines small point, property and piping spec types. SetupExportObjFromGrid fills
' the caller's ForceExportObj in order: the file path from a save dialog, units and conversion
' factors, the time window, the file type and the analysis type. It then opens TransOutFile and,
' for each checked grid row, adds a force set with that row's force values, name, type code and
' optional unit vector. Cancel_Op is set to True when the dialog is cancelled, the user cancels or
' an exception occurs, and every exit after TransOutFile is opened closes it. PCFPoint supports
' exact and whole-number-rounded ordering, and PCFPipingSpec derives inner diameters from outer
' diameter and wall thickness.
Imports C1.Win.C1FlexGrid.Classic

Partial Friend Class CaesarIIForceFileForm
    Inherits System.Windows.Forms.Form

    'Force set (pair) data
    ''' <summary>
    ''' Values are grid column indexes, in display order. grdForceSetColMax aliases the last column
    ''' and must move if columns are added.
    ''' </summary>
    Private Enum grdForceSetColEnum
        ''' <summary>
        ''' Column 0 holds the checkbox that marks a row for export, and it is read through
        ''' flexcpChecked rather than as text.
        ''' </summary>
        grdForceSetWrite = 0
        grdForceSetPairDescription
        grdForceSetColForceSetType
        grdForceSetColFromPipe
        grdForceSetColFromLength
        grdForceSetColFromStation
        grdForceSetColToPipe
        grdForceSetColToLength
        grdForceSetColToStation
        grdForceSetColAmbientPressure
        grdForceSetColUnitVectorXCoord
        grdForceSetColUnitVectorYCoord
        grdForceSetColUnitVectorZCoord
        grdForceSetColMax = grdForceSetColUnitVectorZCoord
    End Enum



    ''' <summary>
    ''' Both arguments are ByRef. Cancel_Op is only ever set to True here and never reset, so the
    ''' caller must pass False. Force sets are added to LocalForceExportObj.ForceSets, so it should
    ''' start with no sets. When Cancel_Op comes back True, the object may be partly filled.
    ''' </summary>
    Private Sub SetupExportObjFromGrid(ByRef LocalForceExportObj As ForceExportObj, ByRef Cancel_Op As Boolean)
        Dim CancelForm As Cancel_Form = Nothing
        Try
            Dim MSg As String
            Dim UpperText As String

            With FORMMDI.CMDialogSave
                .ShowHelp = False
                .OverwritePrompt = True
                .CheckPathExists = True
                .Title = "Export Force File"
                .Filter = ForceFilePipeStressSoftwareName & " Force File (*.frc)|*.frc"
                .FilterIndex = 1
                .DefaultExt = "frc"
                ' Row 0 is the grid header, so data rows start at 1. A suggested file name is
                ' taken only when exactly one set is selected, and it comes from the first checked
                ' row's description.
                If ForceSetsSelectedInGrid = 1 Then
                    For MyCounter = 1 To GRD_ForcePairData.Rows - 1
                        If GRD_ForcePairData.Cell(CellPropertySettings.flexcpChecked, MyCounter, grdForceSetColEnum.grdForceSetWrite) = CellCheckedSettings.flexChecked Then
                            .FileName = GRD_ForcePairData.TextMatrix(MyCounter, grdForceSetColEnum.grdForceSetPairDescription) & ".frc"
                            Exit For
                        End If
                    Next MyCounter
                Else
                    .FileName = "*.frc"
                End If

                .InitialDirectory = CurDir()

                ' Leaving the dialog by any means other than OK stops the method before
                ' LocalForceExportObj or TransOutFile is touched.
                If .ShowDialog <> DialogResult.OK Then
                    Cancel_Op = True
                    Exit Sub
                End If
            End With
            ' Checks the VB Err object, not a .NET exception, and turns its number into text
            ' through CMDialogErrorCheck.
            If Err.Number <> 0 Then
                Cancel_Op = True
                MSg = "The following error occurred while saving to file:" & vbNewLine & vbNewLine
                MSg = MSg & "".PadLeft(6) & CMDialogErrorCheck(Err.Number)
                ShowMessage(MSg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                Exit Sub
            End If

            ' This is the file chosen in the dialog above.
            LocalForceExportObj.ExportFilePathName = FORMMDI.CMDialogSave.FileName
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

            LocalForceExportObj.TimeUnits = CMB_OutputTimeUnits.Text
            LocalForceExportObj.ForceUnits = CMB_OutputForceUnits.Text
            ' Maps the combo text to the label written in the file. For example, "N" becomes
            ' "Newtons", "lbf" becomes "LB", and any other unit such as "kN" is written exactly as
            ' shown in the combo.
            Select Case LocalForceExportObj.ForceUnits
                Case "N"
                    LocalForceExportObj.ForceUnitsWriteText = "Newtons"
                Case "lbf"
                    LocalForceExportObj.ForceUnitsWriteText = "LB"
                Case Else
                    LocalForceExportObj.ForceUnitsWriteText = LocalForceExportObj.ForceUnits
            End Select


            'Set the number of time steps based on the time step
            LocalForceExportObj.ScenarioTimeStep = ComponentData.SectioningData.TimeStep
            LocalForceExportObj.ScenarioFrequency = ComponentData.TransientControl.Frequency

            'We want to know the number of time steps once we are finished with ALL checks to make sure
            'that we are exactly sync'd up with the user.
            SetTimeSteps_NumberOfPoints()

            ' Read after SetTimeSteps_NumberOfPoints. The same StartTimeSeconds and
            ' StopTimeSeconds also bound the values fetched for each set below, so the written
            ' window matches the data.
            LocalForceExportObj.WriteStartTime = StartTimeSeconds
            LocalForceExportObj.WriteEndTime = StopTimeSeconds
            LocalForceExportObj.WriteFrequency = ForceFileOutputFrequency

            'Scaling factors from seconds and lbf to time and force units being exported (written to file)
            LocalForceExportObj.TimeConverstionFactor = GetConversionFactor(UnitID.Time, "seconds", CMB_OutputTimeUnits.Text)
            LocalForceExportObj.ForceConverstionFactor = GetConversionFactor(UnitID.Force, "lbf", CMB_OutputForceUnits.Text)

            'Set the file type according to which pipe stress software
            Select Case ForceFilePipeStressSoftwareName
                ' Each case includes Convert.ToChar(174) at the end of the name, so the text must
                ' match that character too. A name matching no case leaves FileType as it was, and
                ' both the type code and the unit vector rounding below depend on it.
                Case "CAESAR II" & Convert.ToChar(174)
                    LocalForceExportObj.FileType = forceExportFileTypeEnum.forceExportFileTypeCAESARII
                Case "TRIFLEX" & Convert.ToChar(174)
                    LocalForceExportObj.FileType = forceExportFileTypeEnum.forceExportFileTypeTRIFLEX
                Case "ROHR2" & Convert.ToChar(174)
                    LocalForceExportObj.FileType = forceExportFileTypeEnum.forceExportFileTypeROHR2
                Case "AutoPIPE" & Convert.ToChar(174)
                    LocalForceExportObj.FileType = forceExportFileTypeEnum.forceExportFileTypeAutoPIPE
                Case Else
            End Select

            ' If neither option is checked, AnalysisType is left unchanged.
            If OPT_SpectrumAnalysis.Checked = True Then
                LocalForceExportObj.AnalysisType = forceAnalysisTypeEnum.analysisTypeSpectrum
            ElseIf OPT_TimeHistoryAnalysis.Checked = True Then
                LocalForceExportObj.AnalysisType = forceAnalysisTypeEnum.analysisTypeTimeHistory
            End If

            'Open the file - get its time and force values.
            With TransOutFile
                ' The file must be open before the loop, because GetRangeForceValuesInList reads
                ' from it for every checked row.
                .OpenFile(False, -1, False, False)
            End With
            CancelForm = New Cancel_Form()
            CancelForm.StartPosition = FormStartPosition.CenterScreen
            CancelForm.Show()
            CancelForm.ShowGenericMessage(RENVEVIAAppName, "Processing Force Data for exporting. Please wait...", True)

            'First: Number of force sets to export:
            Dim NumForceSetsStr As String = (GRD_ForcePairData.Rows - 1.ToString)

            With GRD_ForcePairData
                For i = 1 To .Rows - 1
                    If .Cell(CellPropertySettings.flexcpChecked, i, grdForceSetColEnum.grdForceSetWrite) = CellCheckedSettings.flexChecked Then
                        'Update the Cancel form to show that we are processing our data for exporting
                        UpperText = "Processing Force Data " & i.ToString & " of " & NumForceSetsStr &
                            " for exporting. Please wait..."
                        CancelForm.SetLabel(UpperText)
                        ' DoEvents lets a click on the cancel form be processed. Cancellation is
                        ' noticed only between rows, never during a single fetch.
                        Application.DoEvents()
                        If CancelForm.DialogResult = DialogResult.Cancel Then
                            Cancel_Op = True
                            CancelForm.Close()
                            With TransOutFile
                                .CloseFile(False) 'Close the output file. Clean up
                            End With
                            Exit Sub
                        End If

                        ' RowData carries the force set ID, which keys both the value fetch and
                        ' the name lookup through ForceSetManager.
                        Dim CurrentForceSetID As Integer = .RowData(i)
                        Dim TmpForceList As New List(Of Single)

                        With TransOutFile
                            'Get our list of time and force values and units from T.O. file
                            .GetRangeForceValuesInList(CHK_Momentum.CheckState, CHK_Friction.CheckState, CurrentForceSetID, TmpForceList, StartTimeSeconds, StopTimeSeconds, False, Nothing)
                        End With

                        'Now create a new force set and update it with our values
                        LocalForceExportObj.CreateNewForceSetWriteObject()
                        'Store the force data vector list in the write object
                        Dim LocalSetIndex As Integer = LocalForceExportObj.ForceSets.Count - 1
                        ' Writes go to the last entry of ForceSets, taken to be the one just
                        ' created. ToList stores a separate list rather than TmpForceList itself.
                        LocalForceExportObj.ForceSets(LocalSetIndex).ForceDataList = TmpForceList.ToList
                        LocalForceExportObj.ForceSets(LocalSetIndex).ForceSetID = CurrentForceSetID

                        'Also get the force set name
                        Dim ForceDataSetIndex As Integer = ForceSetManager.GetForceSetIndexFromID(CurrentForceSetID)
                        LocalForceExportObj.ForceSets(LocalSetIndex).ForceSetName = ForceSetManager(ForceDataSetIndex).ForceSetName


                        'Determine what kind of force set type this pair is and record it for the exporter:
                        Select Case LocalForceExportObj.FileType
                            Case forceExportFileTypeEnum.forceExportFileTypeAutoPIPE
                                ' For AutoPIPE, "Point" gives PNT and the four Difference variants
                                ' give DIFF. Any other text in the type column leaves
                                ' ForceTypeCode unset.
                                Select Case .TextMatrix(i, grdForceSetColEnum.grdForceSetColForceSetType)
                                    Case "Point"
                                        'Pair of points only. ie Point Force
                                        LocalForceExportObj.ForceSets(LocalSetIndex).ForceTypeCode = "PNT"
                                    Case "Difference", "Difference Exit",
                                         "Difference (3+ Pipes)", "Difference Exit (3+ Pipes)"
                                        'From & to point pairs
                                        LocalForceExportObj.ForceSets(LocalSetIndex).ForceTypeCode = "DIFF"
                                End Select

                            ' These three formats always get DIFF, whatever the grid type column
                            ' says.
                            Case forceExportFileTypeEnum.forceExportFileTypeCAESARII,
                                 forceExportFileTypeEnum.forceExportFileTypeTRIFLEX,
                                 forceExportFileTypeEnum.forceExportFileTypeROHR2
                                'From & to point pairs
                                LocalForceExportObj.ForceSets(LocalSetIndex).ForceTypeCode = "DIFF"

                        End Select
                        'UVCX UVCY UVCZ: Unit direction vector (x,y,z) of force at force set
                        If CHK_Export_Unit_Vector.Checked And .TextMatrix(i, grdForceSetColEnum.grdForceSetColUnitVectorXCoord) <> "" Then
                            ' A unit vector is exported only when the option is checked and the X
                            ' cell is not empty. The Y and Z cells are then parsed with CDbl as
                            ' well, and text that cannot be parsed throws into the Catch, ending
                            ' the whole export.
                            Dim Local_UVX_Dbl As Double
                            Dim Local_UVY_Dbl As Double
                            Dim Local_UVZ_Dbl As Double

                            Local_UVX_Dbl = CDbl(.TextMatrix(i, grdForceSetColEnum.grdForceSetColUnitVectorXCoord))
                            Local_UVY_Dbl = CDbl(.TextMatrix(i, grdForceSetColEnum.grdForceSetColUnitVectorYCoord))
                            Local_UVZ_Dbl = CDbl(.TextMatrix(i, grdForceSetColEnum.grdForceSetColUnitVectorZCoord))

                            Dim Magnitude As Double = 0.0

                            Select Case LocalForceExportObj.FileType
                                Case forceExportFileTypeEnum.forceExportFileTypeAutoPIPE

                                    ' Euclidean length of the grid vector, for example (3, 4, 0)
                                    ' gives 5.
                                    Magnitude = CommonNumbers.Sqrt(Math.Pow(Local_UVX_Dbl, 2) + Math.Pow(Local_UVY_Dbl, 2) + Math.Pow(Local_UVZ_Dbl, 2))


                                    ' Rescales only a nonzero vector whose length is outside 0.99
                                    ' to 1.01. For example, (1, 1, 0) has length 1.41421 and
                                    ' becomes (0.707, 0.707, 0). A vector of length 1.005 is kept
                                    ' exactly as entered, unrounded, and a zero vector stays zero.
                                    If (Magnitude <> 0.0) AndAlso (Magnitude < 0.99 OrElse Magnitude > 1.01) Then
                                        Local_UVX_Dbl = Convert.ToDouble(Decimal.Round(CDec(Local_UVX_Dbl / Magnitude), 3, MidpointRounding.AwayFromZero))
                                        Local_UVY_Dbl = Convert.ToDouble(Decimal.Round(CDec(Local_UVY_Dbl / Magnitude), 3, MidpointRounding.AwayFromZero))
                                        Local_UVZ_Dbl = Convert.ToDouble(Decimal.Round(CDec(Local_UVZ_Dbl / Magnitude), 3, MidpointRounding.AwayFromZero))
                                    End If

                                ' These formats round each component to 3 decimals but never
                                ' rescale, so Magnitude stays 0 and UnitVectorMagnitude is written
                                ' as 0.
                                Case forceExportFileTypeEnum.forceExportFileTypeCAESARII,
                                     forceExportFileTypeEnum.forceExportFileTypeTRIFLEX,
                                     forceExportFileTypeEnum.forceExportFileTypeROHR2
                                    Local_UVX_Dbl = Convert.ToDouble(Decimal.Round(New Decimal(Local_UVX_Dbl), 3, MidpointRounding.AwayFromZero))
                                    Local_UVY_Dbl = Convert.ToDouble(Decimal.Round(New Decimal(Local_UVY_Dbl), 3, MidpointRounding.AwayFromZero))
                                    Local_UVZ_Dbl = Convert.ToDouble(Decimal.Round(New Decimal(Local_UVZ_Dbl), 3, MidpointRounding.AwayFromZero))

                            End Select


                            ' For AutoPIPE, UnitVectorMagnitude holds the length before rescaling,
                            ' so (3, 4, 0) is written as (0.6, 0.8, 0) with magnitude 5.
                            LocalForceExportObj.ForceSets(LocalSetIndex).UnitVectorX = Local_UVX_Dbl
                            LocalForceExportObj.ForceSets(LocalSetIndex).UnitVectorY = Local_UVY_Dbl
                            LocalForceExportObj.ForceSets(LocalSetIndex).UnitVectorZ = Local_UVZ_Dbl
                            LocalForceExportObj.ForceSets(LocalSetIndex).UnitVectorMagnitude = Magnitude
                            ' Components are written with a decimal point whatever the culture, as
                            ' a decimal comma could not be told from the separators.
                            LocalForceExportObj.ForceSets(LocalSetIndex).UnitVectorString = "(" & Local_UVX_Dbl.ToString(Globalization.CultureInfo.InvariantCulture) & ", " &
                                                                                         Local_UVY_Dbl.ToString(Globalization.CultureInfo.InvariantCulture) & ", " &
                                                                                         Local_UVZ_Dbl.ToString(Globalization.CultureInfo.InvariantCulture) & ")"
                        End If

                    End If
                Next i
            End With
            ' Reached only after every row is processed. The cancel path inside the loop closes
            ' the form itself.
            CancelForm.Close()

            'Our value lists are stored so lets see if we can close this thing
            With TransOutFile
                .CloseFile(False) 'Close the output file. Clean up
            End With
        Catch ex As Exception
            ' Any exception, including a CDbl failure on a grid cell, sets Cancel_Op and ends the
            ' export after closing the cancel form and TransOutFile.
            Cancel_Op = True
            If CancelForm IsNot Nothing Then CancelForm.Close()
            With TransOutFile
                .CloseFile(False) 'Close the output file. Clean up
            End With
            ShowMessage("The following error occurred while processing force data:" & vbNewLine & vbNewLine & "".PadLeft(6) & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
            Exit Sub
        End Try

    End Sub

End Class
''' <summary>
''' Elevation starts equal to Z.
''' </summary>
Class PCFPoint : Implements IComparable
    Friend Property PointName As String
    Friend Property X As Single
    Friend Property Y As Single
    Friend Property Z As Single
    Friend Property NominalDiameter As Single
    Friend Property Elevation As Single
    Friend Property DisplayInfo As String
    ''' <summary>
    ''' pointCartesian and DoNotUseAsSegment are not set by the constructor and are not carried over
    ''' by Copy.
    ''' </summary>
    Friend Property pointCartesian As PointF
    Friend Property DoNotUseAsSegment As Boolean = False
    Public Sub New(sPointName As String, xVal As Single, yVal As Single, zVal As Single, nomDiam As Single, Info As String)
        PointName = sPointName
        X = xVal
        Y = yVal
        Z = zVal
        Elevation = zVal
        NominalDiameter = nomDiam
        DisplayInfo = Info
    End Sub

    ''' <summary>
    ''' Builds a new point through the constructor, so Elevation is reset to Z. Any Elevation,
    ''' pointCartesian or DoNotUseAsSegment value set on the source is not copied.
    ''' </summary>
    Friend Function Copy() As PCFPoint
        Return New PCFPoint(PointName, X, Y, Z, NominalDiameter, DisplayInfo)
    End Function

    ''' <summary>
    ''' Same as Copy, but the new point gets NewName instead of this point's name.
    ''' </summary>
    Friend Function Copy(NewName As String) As PCFPoint
        Return New PCFPoint(NewName, X, Y, Z, NominalDiameter, DisplayInfo)
    End Function


    ''' <summary>
    ''' Compares X, then Y, then Z, using exact Single equality. It returns 1 when the other point's
    ''' component is larger, so Sort orders points from larger to smaller coordinates. For example,
    ''' X 1 against X 2 returns 1. Nothing or an object that is not a PCFPoint also returns 1.
    ''' </summary>
    Friend Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If obj Is Nothing Then
            Return 1

        Else
            Dim P2 As PCFPoint

            If TypeOf obj Is PCFPoint Then
                P2 = DirectCast(obj, PCFPoint)
                If Not P2.X = Me.X Then
                    If P2.X > Me.X Then
                        Return 1
                    Else
                        Return -1
                    End If
                Else
                    If Not P2.Y = Me.Y Then
                        If P2.Y > Me.Y Then
                            Return 1
                        Else
                            Return -1
                        End If
                    Else
                        If Not P2.Z = Me.Z Then
                            If P2.Z > Me.Z Then
                                Return 1
                            Else
                                Return -1
                            End If
                        Else
                            Return 0
                        End If
                    End If
                End If
            Else
                Return 1
            End If
        End If

    End Function

    ''' <summary>
    ''' Uses the same X, then Y, then Z order as CompareTo, but components count as equal when CLng
    ''' rounds them to the same whole number. For example, X 2.4 against 1.6 both give 2, so Y
    ''' decides. When rounded values differ, the raw values set the sign.
    ''' </summary>
    Friend Function CompareToClose(obj As Object) As Integer
        Try
            If obj Is Nothing Then
                Return 1
            Else
                Dim P2 As PCFPoint
                If TypeOf obj Is PCFPoint Then
                    P2 = DirectCast(obj, PCFPoint)
                    ' Any component above Long's range returns at once, with the other point's
                    ' components checked first. So if both points are out of range, the result is
                    ' 1.
                    If P2.X > Long.MaxValue Then Return 1
                    If P2.Y > Long.MaxValue Then Return 1
                    If P2.Z > Long.MaxValue Then Return 1
                    If Me.X > Long.MaxValue Then Return -1
                    If Me.Y > Long.MaxValue Then Return -1
                    If Me.Z > Long.MaxValue Then Return -1

                    If Not CLng(P2.X) = CLng(Me.X) Then
                        If P2.X > Me.X Then
                            Return 1
                        Else
                            Return -1
                        End If
                    End If

                    If Not CLng(P2.Y) = CLng(Me.Y) Then
                        If P2.Y > Me.Y Then
                            Return 1
                        Else
                            Return -1
                        End If
                    End If
                    If Not CLng(P2.Z) = CLng(Me.Z) Then
                        If P2.Z > Me.Z Then
                            Return 1
                        Else
                            Return -1
                        End If
                    End If
                    Return 0
                Else
                    Return 1
                End If
            End If

        Catch
            ' A component below Long's range makes CLng throw, and that case returns 1 here.
            Return 1
        End Try


    End Function


End Class
''' <summary>
''' Holds one name and text value pair, both set only through the constructor.
''' </summary>
Class PCFProperty
    Friend Name As String
    Friend Value As String

    Public Sub New(sName As String, sValue As String)
        Name = sName
        Value = sValue
    End Sub

End Class
Class PCFPipingSpec
    Friend SpecName As String
    Friend RoughnessType As frictionModels = frictionModels.frictionAbsolute
    Friend RoughnessVal As Double
    ''' <summary>
    ''' Set from the current unit system when each spec is created, not when it is used.
    ''' </summary>
    Friend RoughnessUnits As String = Units_Mod.GetDefaultUnits(10, ComponentData.ParameterData.UnitSystem, False)
    Friend DiameterUnits As String
    'SCHEDULE-40 pipe ('S40')
    'SCHEDULE-80 pipe ('S80')
    'SCHEDULE-STANDARD pipe ('S-STD')
    Friend SizingDict As Dictionary(Of Double, Tuple(Of Single, Single))

    ''' <summary>
    ''' Starts with an empty size table, so every lookup returns -1 until entries are added.
    ''' </summary>
    Friend Sub New(SpecName As String)
        Me.SpecName = SpecName
        SizingDict = New Dictionary(Of Double, Tuple(Of Single, Single))
    End Sub

    ''' <summary>
    ''' Looks up the nominal size by exact Double key and returns outer diameter minus twice the
    ''' wall thickness. For example, OD 4.5 with thickness 0.237 gives 4.026. A missing size, or a
    ''' result of zero or less, returns -1, so callers must check for a negative value.
    ''' </summary>
    Friend Function GetInnerDiameterForNominalSize(NominalSize As Double) As Single
        Dim Pipe_OD As Single
        Dim Pipe_Thickness As Single
        Dim Pipe_ID As Single

        If SizingDict Is Nothing OrElse SizingDict.Keys.Count = 0 OrElse Not SizingDict.Keys.Contains(NominalSize) Then
            Return -1
        End If

        Pipe_OD = SizingDict(NominalSize).Item1
        Pipe_Thickness = SizingDict(NominalSize).Item2

        Pipe_ID = Pipe_OD - (2 * Pipe_Thickness)

        If Pipe_ID <= 0.0 Then
            Return -1
        End If

        Return Pipe_ID
    End Function

End Class
