''' <summary>
''' The graph window: the PFA frequency response of pipe stations, or the force vs frequency of
''' force sets, drawn with System.Drawing. The main window's graph list keeps graphs by name.
''' </summary>
Friend Class GraphTabber_Form

    ''' <summary>
    ''' DrawGraph fills this and the Paint handler reads it; each entry is one line of the graph.
    ''' </summary>
    Friend Series As New List(Of GraphSeries)
    Friend XAxisTitle As String = ""
    Friend YAxisTitle As String = ""
    Private ShownGraph As GraphSettings

    Private Sub GraphTabber_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For PipeIndex As Integer = 1 To MaxPipeIndex
            ' Stations run from 0 to NSections, so a pipe with 4 sections lists 5. Each item's
            ' value is the pipe's Tag and the station joined by a comma, such as 7,0, which
            ' DrawGraph splits again for the limit curves.
            For Station As Integer = 0 To PipeObj(PipeIndex).NSections
                LST_Stations.Items.Add(New RENVEVIAComboBox.ListItem("Pipe " & PipeObj(PipeIndex).Number & " Station " & Station, PipeObj(PipeIndex).Tag & "," & Station))
            Next
        Next
        For i As Integer = 1 To ForceSetManager.NumberofForceSets
            LST_ForceSets.Items.Add(New RENVEVIAComboBox.ListItem(ForceSetManager(i).ForceSetName, ForceSetManager(i).ForceSetID))
        Next
        ' Amplitudes are differences, so only the units counted from absolute zero are offered.
        CMB_PressureUnits.Items.AddRange(UnitNames(UnitID.Pressure).Where(Function(u) ConvertUnits(0, u, "psia") = 0).ToArray)
        CMB_PressureUnits.SelectedIndex = 0
        ' None heads the flow list and is selected, so a new graph starts with no flow unit.
        CMB_FlowUnits.Items.Add("None")
        CMB_FlowUnits.Items.AddRange(UnitNames(UnitID.MassFlow).ToArray)
        CMB_FlowUnits.SelectedIndex = 0
        LoadUnitsInCombo(CMB_ForceUnits, UnitID.Force)
    End Sub

    Private Sub GraphTabber_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user is turned into a hide, which keeps the window, its graph and
        ' its lists for the next opening; closes for other reasons go ahead.
        If e.CloseReason <> CloseReason.UserClosing Then Return
        e.Cancel = True
        Hide()
    End Sub

    Private Sub OPT_PFAGraph_CheckedChanged(sender As Object, e As EventArgs) Handles OPT_PFAGraph.CheckedChanged
        FRM_PFA.Enabled = OPT_PFAGraph.Checked
        FRM_Force.Enabled = Not OPT_PFAGraph.Checked
    End Sub

    ''' <summary>
    ''' Draws the graph chosen; it is none of the graph list's until the user adds it.
    ''' </summary>
    Private Sub BTN_Draw_Click(sender As Object, e As EventArgs) Handles BTN_Draw.Click
        If TransientControl.TotalTimeSteps = 0 Then
            ShowMessage("Run the model first: the graphs show the results of a run.", MessageBoxButtons.OK, MessageBoxIcon.Information, Me)
            Return
        End If
        ' This clears the list's highlight, since the new graph belongs to no node; the list's
        ' AfterSelect handler ignores a null node.
        FORMMDI.GraphList.lst_Current.SelectedNode = Nothing
        DrawGraph(New GraphSettings With {
            .IsForceGraph = OPT_ForceGraph.Checked,
            .Stations = LST_Stations.CheckedItems.Cast(Of RENVEVIAComboBox.ListItem).Select(Function(i) CStr(i.Value)).ToList,
            .PressureUnits = CMB_PressureUnits.Text,
            .FlowUnits = CMB_FlowUnits.Text,
            .ForceSetIDs = LST_ForceSets.CheckedItems.Cast(Of RENVEVIAComboBox.ListItem).Select(Function(i) CInt(i.Value)).ToList,
            .ForceUnits = CMB_ForceUnits.Text,
            .IncludeMomentum = CHK_Momentum.Checked,
            .IncludeFriction = CHK_Friction.Checked})
        TXT_GraphName.Text = "Graph " & (FORMMDI.GraphList.lst_Current.Nodes.Count + 1)
    End Sub

    ''' <summary>
    ''' Keeps the graph shown in the graph list under the name given, in place of a graph of that name.
    ''' </summary>
    Private Sub BTN_AddToList_Click(sender As Object, e As EventArgs) Handles BTN_AddToList.Click
        If ShownGraph Is Nothing OrElse TXT_GraphName.Text.Trim = "" Then Return
        ' A node with the same text is reused, so adding under an existing name replaces that
        ' graph's settings.
        Dim Node As TreeNode = FindTreeNodeByText(FORMMDI.GraphList.lst_Current, TXT_GraphName.Text.Trim)
        If Node Is Nothing Then Node = FORMMDI.GraphList.lst_Current.Nodes.Add(TXT_GraphName.Text.Trim)
        ' The node keeps the same GraphSettings object that is shown, and selecting the node later
        ' draws from it again.
        Node.Tag = ShownGraph
    End Sub

    ''' <summary>
    ''' Fills Series with the graph's lines, leaving out the mean at 0 Hz and the mirror image
    ''' above half the sample rate, and draws them. The pressure graph of a station in a
    ''' steady-state pulsation evaluated against API 618 adds the station's limit curve.
    ''' </summary>
    Friend Sub DrawGraph(ByVal Settings As GraphSettings)
        Dim Data As DataView
        Series.Clear()
        XAxisTitle = "Frequency (Hz)"
        With Settings
            If .IsForceGraph Then
                Data = GetForceVsFrequencyData(.ForceSetIDs, .ForceUnits, .IncludeMomentum, .IncludeFriction)
                YAxisTitle = "Force, peak to peak (" & .ForceUnits & ")"
            Else
                Data = GetPFAFrequencyData(.Stations, .PressureUnits, .FlowUnits)
                YAxisTitle = If(UnitsExist(.FlowUnits), "Pressure / Flow (" & .PressureUnits & " / " & .FlowUnits & ")", "Pressure, peak to peak (" & .PressureUnits & ")")
            End If
        End With
        If Data IsNot Nothing Then
            For Each Row As DataRowView In Data
                ' A row starts a new series whenever its name differs from the last series' name,
                ' so rows must arrive grouped by pipe station or force set.
                Dim Name As String = If(Settings.IsForceGraph, CStr(Row("ForceSetName")), "Pipe " & CStr(Row("Pipe")) & " Station " & CStr(Row("Section")))
                If Series.Count = 0 OrElse Series.Last.Name <> Name Then Series.Add(New GraphSeries With {.Name = Name})
                ' Dropping Argument 0 removes the mean, and the count cap keeps at most half the
                ' time steps per series: with 1000 steps, only the first 500 rows with a positive
                ' argument are kept.
                If CDbl(Row("Argument")) > 0 AndAlso Series.Last.X.Count < TransientControl.TotalTimeSteps \ 2 Then
                    Series.Last.X.Add(CDbl(Row("Argument")))
                    Series.Last.Y.Add(CDbl(Row("Value")))
                End If
            Next
            ' Limit curves apply only to pressure-only graphs, in steady-state pulsation mode with
            ' API 618 evaluation on.
            If Not Settings.IsForceGraph AndAlso Not UnitsExist(Settings.FlowUnits) AndAlso PFAParameters.PulsationFrequencyAnalysisMode = pulsationFreqAnalysisModeEnum.SteadyStatePulsation AndAlso PFAParameters.EvaluatingAPI618 Then
                For Each Station As String In Settings.Stations
                    Dim Parts() As String = Station.Split(","c)
                    Dim Limit As Tuple(Of Boolean, List(Of Single), List(Of Single)) = CreateAPI618LimitCurveForGraphs(CInt(Parts(0)), CInt(Parts(1)), Settings.PressureUnits)
                    ' A station with no curve is skipped; a station whose frequency is out of
                    ' range is still drawn, after the warning.
                    If Limit Is Nothing Then Continue For
                    If Not Limit.Item1 Then ShowMessage("Pipe " & Parts(0) & " station " & Parts(1) & ": the frequency is above 5000 Hz; consult the vendor about the API 618 limit.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, Me)
                    Series.Add(New GraphSeries With {.Name = "API 618 Limit, Pipe " & Parts(0) & " Station " & Parts(1), .X = Limit.Item2.ConvertAll(Function(v) CDbl(v)), .Y = Limit.Item3.ConvertAll(Function(v) CDbl(v))})
                Next
            End If
        End If
        ShownGraph = Settings
        PIC_Graph.Invalidate()
    End Sub

    ''' <summary>
    ''' A tick spacing of 1, 2 or 5 times a power of ten that parts 0 to Max in about five.
    ''' </summary>
    Private Shared Function TickStep(ByVal Max As Double) As Double
        ' Zero, negative, NaN and infinite maxima get a step of 1; Not Max > 0 is True for NaN.
        If Not Max > 0 OrElse Double.IsInfinity(Max) Then Return 1
        Dim Power As Double = 10 ^ Math.Floor(Math.Log10(Max / 5))
        ' Example for 730: 730 / 5 is 146, Power is 100, and the first of 100, 200, 500 and 1000
        ' that is at least 146 is 200. Since Power is at most Max / 5, the 10 always qualifies.
        Return {1, 2, 5, 10}.Select(Function(m) m * Power).First(Function(s) s >= Max / 5)
    End Function

    Private Sub PIC_Graph_Paint(sender As Object, e As PaintEventArgs) Handles PIC_Graph.Paint
        Dim Colors() As Color = {Color.Blue, Color.Red, Color.Green, Color.DarkOrange, Color.Purple, Color.Brown}
        ' Margins of 90 px on the left, 20 px at the top and right, and 55 px below leave room for
        ' the tick labels and titles.
        Dim Plot As New Rectangle(90, 20, PIC_Graph.Width - 110, PIC_Graph.Height - 75)
        If ShownGraph Is Nothing OrElse Plot.Width < 10 OrElse Plot.Height < 10 Then Return
        ' An empty graph gets a maximum of 1, and infinite Y values are left out of the scale.
        Dim XHigh As Double = Series.SelectMany(Function(s) s.X).DefaultIfEmpty(1).Max
        Dim YHigh As Double = Series.SelectMany(Function(s) s.Y).Where(Function(y) Not Double.IsInfinity(y)).DefaultIfEmpty(1).Max
        Dim XStep As Double = TickStep(XHigh)
        Dim YStep As Double = TickStep(YHigh)
        ' Rounds the top up to a whole number of steps, at least one: 730 with a step of 200 gives
        ' 800, so the axis never ends at 0.
        Dim XMax As Double = XStep * Math.Max(1, Math.Ceiling(XHigh / XStep))
        Dim YMax As Double = YStep * Math.Max(1, Math.Ceiling(YHigh / YStep))
        With e.Graphics
            For Tick As Double = 0 To XMax + XStep / 2 Step XStep
                Dim x As Single = CSng(Plot.Left + Tick / XMax * Plot.Width)
                .DrawLine(Pens.Gainsboro, x, Plot.Top, x, Plot.Bottom)
                .DrawString(Tick.ToString("G6"), Font, Brushes.Black, x - 12, Plot.Bottom + 4)
            Next
            For Tick As Double = 0 To YMax + YStep / 2 Step YStep
                Dim y As Single = CSng(Plot.Bottom - Tick / YMax * Plot.Height)
                .DrawLine(Pens.Gainsboro, Plot.Left, y, Plot.Right, y)
                .DrawString(Tick.ToString("G6"), Font, Brushes.Black, New RectangleF(0, y - 7, Plot.Left - 4, 14), New StringFormat With {.Alignment = StringAlignment.Far})
            Next
            .DrawRectangle(Pens.Black, Plot)
            .DrawString(XAxisTitle, Font, Brushes.Black, New RectangleF(Plot.Left, Plot.Bottom + 24, Plot.Width, 20), New StringFormat With {.Alignment = StringAlignment.Center})
            ' Turning -90 degrees about a point at the left middle writes the Y title from bottom
            ' to top, centred on the plot's height.
            .TranslateTransform(8, Plot.Top + Plot.Height \ 2)
            .RotateTransform(-90)
            .DrawString(YAxisTitle, Font, Brushes.Black, New RectangleF(-Plot.Height \ 2, 0, Plot.Height, 20), New StringFormat With {.Alignment = StringAlignment.Center})
            .ResetTransform()
            .SetClip(Plot)
            For s As Integer = 0 To Series.Count - 1
                Using LinePen As New Pen(Colors(s Mod Colors.Length), 2)
                    Dim Line As GraphSeries = Series(s)
                    ' Y is capped at twice YMax so huge or infinite values still give finite
                    ' coordinates, with the clip hiding them; a series of one point draws no line
                    ' but keeps its legend entry.
                    If Line.X.Count > 1 Then .DrawLines(LinePen, Enumerable.Range(0, Line.X.Count).Select(Function(i) New PointF(CSng(Plot.Left + Line.X(i) / XMax * Plot.Width), CSng(Plot.Bottom - Math.Min(Line.Y(i) / YMax, 2) * Plot.Height))).ToArray)
                    ' Legend entries stack 18 px apart at the top right, and colours repeat after
                    ' six series, so the seventh is blue again.
                    .DrawLine(LinePen, Plot.Right - 260, Plot.Top + 14 + 18 * s, Plot.Right - 235, Plot.Top + 14 + 18 * s)
                    .DrawString(Line.Name, Font, Brushes.Black, Plot.Right - 230, Plot.Top + 7 + 18 * s)
                End Using
            Next
        End With
    End Sub

    Private Sub PIC_Graph_Resize(sender As Object, e As EventArgs) Handles PIC_Graph.Resize
        PIC_Graph.Invalidate()
    End Sub

End Class

''' <summary>
''' One line of a graph.
''' </summary>
Friend Class GraphSeries
    Friend Name As String
    ''' <summary>
    ''' X and Y stay the same length: DrawGraph adds to both together, and Paint indexes Y by X's
    ''' count.
    ''' </summary>
    Friend X As New List(Of Double)
    Friend Y As New List(Of Double)
End Class

''' <summary>
''' What a graph shows, kept by the graph list to draw it again.
''' </summary>
Friend Class GraphSettings
    Friend IsForceGraph As Boolean
    ''' <summary>
    ''' Each entry is a pipe Tag and a station joined by a comma, matching the station list's
    ''' values.
    ''' </summary>
    Friend Stations As New List(Of String)
    Friend PressureUnits As String
    Friend FlowUnits As String
    Friend ForceSetIDs As New List(Of Integer)
    Friend ForceUnits As String
    Friend IncludeMomentum As Boolean
    Friend IncludeFriction As Boolean
End Class
