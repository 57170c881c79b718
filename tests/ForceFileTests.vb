Imports System.IO
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Classic

<Collection("Model")>
Public Class ForceFileTests

    Private Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath, "force_file_tests")

    ''' <summary>
    ''' 21 steps of 0.01 s. Set 1: pressure 100 i, momentum 1, friction 0.5 lbf; set 2: pressure
    ''' -10 i, momentum 2 lbf.
    ''' </summary>
    Private Shared Function OpenForm(ByVal Software As String, ParamArray ExtraLines() As String) As CaesarIIForceFileForm
        ' Each call rewrites results.csv with 21 rows at 0.01 s. Row i holds 100i, 1 and 0.5 lbf
        ' for set 1 and -10i and 2 lbf for set 2, so the set totals are 100i + 1.5 and -10i + 2.
        Directory.CreateDirectory(Folder)
        Dim Results As String = Path.Combine(Folder, "results.csv")
        File.WriteAllLines(Results, {"Time (s),ForceSet 1 Pressure Force (lbf),ForceSet 1 Momentum Force (lbf),ForceSet 1 Friction Force (lbf),ForceSet 2 Pressure Force (lbf),ForceSet 2 Momentum Force (lbf)"}.Concat(
            Enumerable.Range(0, 21).Select(Function(i) String.Format(Globalization.CultureInfo.InvariantCulture, "{0},{1},1,0.5,{2},2", i * 0.01, 100 * i, -10 * i))))
        ' Pointing Results at the generated CSV and setting a 0.2 s stop time with 0.01 s steps
        ' makes the model's time axis match the 21 CSV rows; any ExtraLines come after these and
        ' can set further model values.
        FoundationTests.LoadSample({"Results = " & Results, "TransientControl.StopTime = 0.2", "TransientControl.TimeStepSeconds = 0.01"}.Concat(ExtraLines).ToArray)
        ' The menu test later requires the form's menu item text to equal this global exactly, so
        ' the name is given with Chr(174) appended.
        ForceFilePipeStressSoftwareName = Software & Chr(174)
        Dim Export As New CaesarIIForceFileForm
        Export.Show()
        Return Export
    End Function

    ''' <summary>
    ''' Creates the file, answering the save dialog with FileName; other dialogs are closed and
    ''' their texts returned.
    ''' </summary>
    Private Shared Function Create(ByVal Export As CaesarIIForceFileForm, ByVal FileName As String) As String
        Dim Texts As New List(Of String)
        ' This is a Windows Forms timer, so it only ticks while the clicked button's modal dialogs
        ' pump messages on this thread; the 50 ms poll answers each dialog from inside that modal
        ' loop, letting PerformClick return.
        Using Poll As New Timer With {.Interval = 50}
            AddHandler Poll.Tick, Sub()
                                      For Each Dialog As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList
                                          ' The save dialog is told apart from message boxes by
                                          ' its editable drop-down combo box; any modal form
                                          ' without one is treated as a message.
                                          Dim NameBox As ComboBox = Dialog.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                                          If NameBox Is Nothing Then
                                              ' The message text is read from the dialog's private
                                              ' msgbox_text field by reflection and then the
                                              ' dialog is closed, so the test can assert on
                                              ' messages without a user.
                                              Texts.Add(CStr(Dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Dialog)))
                                              Dialog.Close()
                                          Else
                                              NameBox.Text = FileName
                                              Dialog.AcceptButton.PerformClick()
                                          End If
                                      Next
                                  End Sub
            Poll.Start()
            Export.BTN_CreateForceFile.PerformClick()
        End Using
        Export.Close()
        ' An empty result means no message was shown at all, and the tests use that as their
        ' success check.
        Return String.Join(vbLf, Texts)
    End Function

    Private Shared Function Rows(ByVal Lines() As String, ByVal SetLine As Integer) As List(Of Double())
        ' A table starts on the line after its set header and runs while lines begin with a space
        ' or digit, so it stops at the next set header or the end of the file; values are split on
        ' spaces and parsed with the invariant culture.
        Return Lines.Skip(SetLine + 1).TakeWhile(Function(l) l.StartsWith(" ") OrElse Char.IsDigit(l(0))).Select(Function(l) l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(v) Double.Parse(v, Globalization.CultureInfo.InvariantCulture)).ToArray).ToList
    End Function

    <Fact>
    Public Sub SpectrumExportWritesBothSetsInSecondsAndNewtons()
        Dim Export As CaesarIIForceFileForm = OpenForm("CAESAR II")
        Assert.False(Export.CHK_Export_Unit_Vector.Checked)
        ' Turning on the unit vector is what adds the " : (1, 0, 0)" suffix to the set header line
        ' checked below.
        Export.CHK_Export_Unit_Vector.Checked = True
        Export.CMB_OutputForceUnits.Text = "N"
        Export.BTN_SelectGridPair_All.PerformClick()
        Assert.Equal("2", Export.LBL_NumberSelected.Text)
        Dim FileName As String = Path.Combine(Folder, "spectrum.frc")
        File.Delete(FileName)
        Assert.Equal("", Create(Export, FileName))
        Dim Lines() As String = File.ReadAllLines(FileName)
        Assert.StartsWith("test_model.txt  Exported: ", Lines(0))
        Assert.Equal({"Time Units  : seconds", "Force Units : Newtons", "Output interval : 1.000000e-02    Impulse Simulation Time at Start : 0.0000e+00 seconds", "Number of forces tabulated : 2", "Number of points per table : 21", "DIFF  : Elbow A : (1, 0, 0)"}, Lines.Skip(1).Take(6))
        Assert.Equal("DIFF  : Header", Lines(28))
        Assert.Matches("^3\.0000e-02 1\.3411\d{4}e\+03$", Lines(10))
        ' For set 2 at i = 3: (-30 + 2) / 0.22480894 gives -124.55 N.
        Assert.Matches("^3\.0000e-02 -1\.245\d{4}e\+02$", Lines(32))
        For Each SetLine As Integer In {6, 28}
            Dim Table As List(Of Double()) = Rows(Lines, SetLine)
            Assert.Equal(21, Table.Count)
            For i As Integer = 0 To 20
                Assert.Equal(i * 0.01, Table(i)(0), 6)
                ' Each row's force is the sum of every component in its set, converted from lbf to
                ' N; for example, at i = 20 set 1 gives 2001.5 / 0.22480894 ≈ 8903.2 N.
                Assert.Equal(If(SetLine = 6, 100 * i + 1.5, -10 * i + 2) / 0.22480894, Table(i)(1), 2)
            Next
        Next
    End Sub

    <Fact>
    Public Sub TimeHistoryExportWritesAFilePerSetFromTheStartEveryFifthStepInMilliseconds()
        Dim Export As CaesarIIForceFileForm = OpenForm("CAESAR II")
        Export.OPT_TimeHistoryAnalysis.Checked = True
        Assert.Equal("milliseconds", Export.CMB_OutputTimeUnits.Text)
        Export.OPT_StartStopTimeForce_UserSpecified.Checked = True
        Export.TXT_StartTimeForce.Text = "0.05"
        Export.TXT_StopTimeforce.Text = "0.2"
        Export.OPT_OutFileFrequency_IntermediateSteps.Checked = True
        ' With 0.01 s steps from 0.05 s to 0.2 s, taking every fifth step gives 0.05, 0.10, 0.15
        ' and 0.20 s, which is the 4 points asserted next.
        Export.CMB_OutputFrequency.SelectedIndex = Export.CMB_OutputFrequency.FindStringExact("5")
        Assert.Equal("4", Export.LBL_NumberDataPoints.Text)
        Export.BTN_SelectGridPair_All.PerformClick()
        For Each Name As String In {"Elbow A", "Header"}
            ' In time-history mode each selected set gets its own file, named from the chosen base
            ' name plus " - " and the set name.
            File.Delete(Path.Combine(Folder, "history - " & Name & ".frc"))
        Next
        Assert.Equal("", Create(Export, Path.Combine(Folder, "history.frc")))
        For Each Name As String In {"Elbow A", "Header"}
            Dim Lines() As String = File.ReadAllLines(Path.Combine(Folder, "history - " & Name & ".frc"))
            ' The output interval is 5 steps × 10 ms = 50 ms, the start is 0.05 s = 50 ms, and one
            ' force is tabulated per file; with no unit conversion chosen the forces stay in
            ' pounds.
            Assert.Equal({"Time Units  : milliseconds", "Force Units : LB", "Output interval : 5.000000e+01    Impulse Simulation Time at Start : 5.0000e+01 milliseconds", "Number of forces tabulated : 1", "Number of points per table : 4", "DIFF  : " & Name}, Lines.Skip(1).Take(6))
            Dim Table As List(Of Double()) = Rows(Lines, 6)
            ' Times are written relative to the start, so 50 ms is written as 0.
            Assert.Equal({0.0, 50, 100, 150}, Table.Select(Function(r) Math.Round(r(0), 3)))
            ' At steps 5, 10, 15 and 20, set 1 gives 100i + 1.5 (501.5 to 2001.5) and set 2 gives
            ' -10i + 2 (-48 to -198).
            Assert.Equal(If(Name = "Elbow A", {501.5, 1001.5, 1501.5, 2001.5}, {-48.0, -98, -148, -198}), Table.Select(Function(r) Math.Round(r(1), 3)))
        Next
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("de-DE")>
    Public Sub AutoPIPEWritesTypeCodesAndNormalisedUnitVectors(ByVal Culture As String)
        ' The extra lines make set 2 a point force with vector (3, 4, 0), whose length is 5.
        Dim Export As CaesarIIForceFileForm = OpenForm("AutoPIPE", "ForceSet 2.ForceSetType = Point", "ForceSet 2.ForceUnitVectorXCoord = 3", "ForceSet 2.ForceUnitVectorYCoord = 4", "ForceSet 2.ForceUnitVectorZCoord = 0")
        ' The analysis-type frame is hidden when the software name is AutoPIPE.
        Assert.False(Export.FRM_ForceAnalysisType.Visible)
        Export.BTN_SelectGridPair_All.PerformClick()
        Dim FileName As String = Path.Combine(Folder, "autopipe.frc")
        File.Delete(FileName)
        Dim Before As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' An empty name gives the invariant culture, while de-DE uses a comma decimal separator,
        ' so the second case checks that the file still gets "0.6" rather than "0,6".
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(Culture)
        Try
            Assert.Equal("", Create(Export, FileName))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Before
        End Try
        Dim Lines() As String = File.ReadAllLines(FileName)
        Assert.Equal("DIFF  : Elbow A : (1, 0, 0)", Lines(6))
        ' The vector is divided by its length 5, giving (0.6, 0.8, 0), and the point type writes
        ' PNT where the default type writes DIFF.
        Assert.Equal("PNT  : Header : (0.6, 0.8, 0)", Lines(28))
    End Sub

    <Fact>
    Public Sub CreateStopsWithoutASelectedSetOrWithTheStopTimeBeforeTheStart()
        Dim Export As CaesarIIForceFileForm = OpenForm("CAESAR II")
        Dim FileName As String = Path.Combine(Folder, "not_written.frc")
        File.Delete(FileName)
        Assert.Equal("No force pairs specified. Cannot produce force file.", Create(Export, FileName))
        ' The first Create closed the form, so a new one is opened; the globals are still loaded
        ' from the same sample.
        Export = New CaesarIIForceFileForm
        Export.Show()
        ' Checking column 0 of grid row 2 selects one set directly, so the second failure can only
        ' come from the reversed times.
        Export.GRD_ForcePairData.Cell(CellPropertySettings.flexcpChecked, 2, 0) = CellCheckedSettings.flexChecked
        Export.OPT_StartStopTimeForce_UserSpecified.Checked = True
        Export.TXT_StartTimeForce.Text = "0.1"
        Export.TXT_StopTimeforce.Text = "0.05"
        Assert.Equal("The stop time cannot be less than the start time. Please enter a new stop time.", Create(Export, FileName))
        ' After the message the stop time box is emptied, and neither failure leaves a file
        ' behind.
        Assert.Equal("", Export.TXT_StopTimeforce.Text)
        Assert.False(File.Exists(FileName))
    End Sub

    <Fact>
    Public Sub EachForceFileMenuOpensTheFormForItsProgramAfterARun()
        FoundationTests.LoadSample()
        ' The force-file menu starts disabled and only the model run below enables it.
        Assert.False(FORMMDI.MNU_ForceFiles.Enabled)
        Using Dialogs As New ModalDialogs
            FORMMDI.MNU_RunModel.PerformClick()
            For Each Item As ToolStripMenuItem In FORMMDI.MNU_ForceFiles.DropDownItems
                Item.PerformClick()
                ' Every drop-down item has to open a dialog whose title names that program, and it
                ' must also store the item text as the global software name.
                Assert.StartsWith("Export " & Item.Text & " Force File", Dialogs.Texts.Last)
                Assert.Equal(Item.Text, ForceFilePipeStressSoftwareName)
            Next
        End Using
    End Sub

End Class
