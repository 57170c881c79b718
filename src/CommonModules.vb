Module CommonStrings

    ''' <summary>
    ''' "", Nothing and "None" count as empty.
    ''' </summary>
    Friend Function EmptyString(ByVal Text As String) As Boolean
        Return String.IsNullOrEmpty(Text) OrElse String.Equals(Text, "None", StringComparison.OrdinalIgnoreCase)
    End Function

    Friend Function UnitsExist(ByVal Units As String) As Boolean
        Return Not EmptyString(Units)
    End Function

    ''' <summary>
    ''' Six significant figures; the callers' flag changes nothing here.
    ''' </summary>
    Friend Function FormatStandard(ByVal Value As Double, ByVal Unused As Boolean) As String
        Return Value.ToString("G6")
    End Function

    Friend Function ToSTR(ByVal Value As Object) As String
        Return Convert.ToString(Value)
    End Function

    ''' <summary>
    ''' The kind's name without its "objtype" prefix: objtypePipe gives "Pipe".
    ''' </summary>
    Friend Function ConvertObjTypesEnumToString(ByVal ObjType As objtypesEnum) As String
        Return ObjType.ToString.Substring("objtype".Length)
    End Function

    Friend Function AddBrackets(ByVal Text As String, ByVal Unused As Boolean) As String
        Return "(" & Text & ")"
    End Function

    ''' <summary>
    ''' Splits an A1 reference ("B12") into its row (12), column (2) and column letters ("B");
    ''' text that is no reference gives row and column 0.
    ''' </summary>
    Friend Sub ConvertExcelCellReferenceToRC(ByVal Reference As String, ByRef Row As Integer, ByRef Col As Integer, ByRef ColText As String)
        Dim Parts As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(If(Reference, "").Trim.ToUpperInvariant, "^([A-Z]+)([0-9]+)$")
        Row = 0
        Col = 0
        ColText = Parts.Groups(1).Value
        If Not Parts.Success Then Return
        For Each Letter As Char In ColText
            Col = Col * 26 + AscW(Letter) - AscW("A"c) + 1
        Next
        Integer.TryParse(Parts.Groups(2).Value, Row)
    End Sub

    Friend Function BuildExcelA1String(ByVal Row As Integer, ByVal Col As Integer) As String
        Dim Letters As String = ""
        Do While Col > 0
            Letters = ChrW(AscW("A"c) + (Col - 1) Mod 26) & Letters
            Col = (Col - 1) \ 26
        Loop
        Return Letters & Row
    End Function

End Module

Module CommonNumbers

    Friend Enum ValidationDataType
        Int
        Float
    End Enum

    ''' <summary>
    ''' Whether Text is a number of the type within Min and Max, each bound counting as inside
    ''' when its Inclusive flag is set.
    ''' </summary>
    Friend Function ValueOK(ByVal Text As String, ByVal Min As Double, ByVal MinInclusive As Boolean, ByVal Max As Double, ByVal MaxInclusive As Boolean, ByVal DataType As ValidationDataType) As Boolean
        Dim Value As Double
        Dim IntValue As Integer
        If DataType = ValidationDataType.Int Then
            If Not Integer.TryParse(Text, IntValue) Then Return False
            Value = IntValue
        ElseIf Not Double.TryParse(Text, Value) Then
            Return False
        End If
        Return If(MinInclusive, Value >= Min, Value > Min) AndAlso If(MaxInclusive, Value <= Max, Value < Max)
    End Function

    ''' <summary>
    ''' Text that is no number gives 0. The callers' two flags change nothing here.
    ''' </summary>
    Friend Function CSingle(ByVal Text As String, Optional ByVal Unused1 As Boolean = False, Optional ByVal Unused2 As Boolean = False) As Single
        Dim Value As Single
        Single.TryParse(Text, Value)
        Return Value
    End Function

    Friend Function CInteger(ByVal Text As String) As Integer
        Dim Value As Integer
        Integer.TryParse(Text, Value)
        Return Value
    End Function

    ''' <summary>
    ''' Rounds to Digits significant figures; style 1, the one the callers pass, is the only one.
    ''' </summary>
    Friend Function RoundNumber(ByVal Value As Double, ByVal Style As Integer, ByVal Digits As Integer) As Double
        If Value = 0 Then Return 0
        Dim Scale As Double = 10 ^ (Digits - 1 - Math.Floor(Math.Log10(Math.Abs(Value))))
        Return Math.Round(Value * Scale) / Scale
    End Function

    Friend Function FormatNum(ByVal Value As String, ByVal NumDecimals As Integer, ByVal Style As Integer) As String
        Return CDbl(Value).ToString("F" & NumDecimals)
    End Function

    Friend Function NearLong(ByVal Value As Double, ByVal Unused As Boolean) As Long
        Return CLng(Math.Round(Value, MidpointRounding.AwayFromZero))
    End Function

    Friend Function Sqrt(ByVal Value As Double) As Double
        Return Math.Sqrt(Value)
    End Function

    ''' <summary>
    ''' The smallest and largest absolute value of Values(1 to Count).
    ''' </summary>
    Friend Sub Find_MaxMin_AbsoluteValues_In_Array(ByVal Values() As Double, ByVal Count As Integer, ByRef MinValue As Single, ByRef MaxValue As Single)
        Dim Magnitudes As IEnumerable(Of Double) = Values.Skip(1).Take(Count).Select(Function(v) Math.Abs(v))
        MinValue = CSng(Magnitudes.DefaultIfEmpty(0).Min)
        MaxValue = CSng(Magnitudes.DefaultIfEmpty(0).Max)
    End Sub

    ''' <summary>
    ''' The value with the decimals that give the largest magnitude of the range Digits
    ''' significant figures, so a column of values shares its decimals.
    ''' </summary>
    Friend Function FormattedNumber(ByVal Value As Double, ByVal MinValue As Double, ByVal MaxValue As Double, ByVal Digits As Integer) As String
        Dim Magnitude As Double = Math.Max(Math.Abs(MinValue), Math.Abs(MaxValue))
        Dim Decimals As Integer = If(Magnitude = 0, Digits - 1, Digits - 1 - CInt(Math.Floor(Math.Log10(Magnitude))))
        Return Value.ToString("F" & Math.Max(Decimals, 0))
    End Function

End Module

Module CommonControls

    ''' <summary>
    ''' An icon beside a control marks its value as undefined; ControlDefined reads the mark.
    ''' </summary>
    Private ReadOnly UndefinedIcons As New ErrorProvider With {.BlinkStyle = ErrorBlinkStyle.NeverBlink}

    Friend Sub ShowControlUndefinedIcon(ByVal Ctrl As Control, ByVal Direction As ArrowDirection, ByVal Unused As Object, ByVal ToolTip As String)
        UndefinedIcons.SetIconAlignment(Ctrl, If(Direction = ArrowDirection.Left, ErrorIconAlignment.MiddleLeft, ErrorIconAlignment.MiddleRight))
        UndefinedIcons.SetError(Ctrl, If(ToolTip = "", "This value is undefined or out of range.", ToolTip))
    End Sub

    Friend Sub HideControlUndefinedIcon(ByVal Ctrl As Control)
        UndefinedIcons.SetError(Ctrl, "")
    End Sub

    Friend Function ControlDefined(ByVal Ctrl As Control) As Boolean
        Return UndefinedIcons.GetError(Ctrl) = ""
    End Function

    ''' <summary>
    ''' Selects the item of that text, without regard to case; none when no item has it.
    ''' </summary>
    Friend Sub Change_ComboBox_ListIndex(ByVal Combo As ComboBox, ByVal Text As String, Optional ByVal Unused1 As Boolean = False, Optional ByVal Unused2 As Boolean = False, Optional ByVal Unused3 As Boolean = False)
        Combo.SelectedIndex = Combo.FindStringExact(Text)
    End Sub

    ''' <summary>
    ''' The first top-level node of that text, Nothing when none has it (the graph list is flat).
    ''' </summary>
    Friend Function FindTreeNodeByText(ByVal Tree As TreeView, ByVal Text As String) As TreeNode
        Return Tree.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = Text)
    End Function

    ''' <summary>
    ''' Disposes the controls inside Parent, clearing their undefined marks.
    ''' </summary>
    Friend Sub DisposeControls(ByVal Parent As Control)
        For Each Child As Control In Parent.Controls.Cast(Of Control).ToList
            DisposeControls(Child)
            HideControlUndefinedIcon(Child)
            Child.Dispose()
        Next
    End Sub

    ' Forms keep the look their designer gives them.
    Friend Sub SetFormStyles(ByVal Owner As Form, ByVal Style As Integer)
    End Sub

    Friend Sub SetFonts(ByVal Owner As Form)
    End Sub

    Friend Sub SetCheckBox(ByVal Box As CheckBox, ByVal Value As Boolean)
        Box.Checked = Value
    End Sub

    ''' <summary>
    ''' Adds the numbers First to Last in steps of StepSize, each followed by Suffix.
    ''' </summary>
    Friend Sub FillComboNumbers(ByVal Combo As ComboBox, ByVal First As Integer, ByVal Last As Integer, ByVal StepSize As Integer, ByVal Suffix As String, ByVal ClearFirst As Boolean)
        If ClearFirst Then Combo.Items.Clear()
        For Value As Integer = First To Last Step StepSize
            Combo.Items.Add(Value & Suffix)
        Next
    End Sub

    ''' <summary>
    ''' Enables or disables the controls inside Container; the flags change nothing here.
    ''' </summary>
    Friend Sub EnableControlsInContainer(ByVal Owner As Form, ByVal Container As Control, ByVal Enable As Boolean, ByVal Unused1 As Boolean, ByVal Unused2 As Boolean)
        For Each Child As Control In Container.Controls
            Child.Enabled = Enable
        Next
    End Sub

    ''' <summary>
    ''' The rows below the header whose cell in Col is checked.
    ''' </summary>
    Friend Function NumberOfSelectedItemsInGrid(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Col As Integer) As Integer
        Return Enumerable.Range(1, Math.Max(Grid.Rows - 1, 0)).Count(Function(r) Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, Col) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked)
    End Function

    ''' <summary>
    ''' Hides the rows below the header whose cell in Col is not checked, or shows every row.
    ''' </summary>
    Friend Sub HideGridUncheckedRows(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Col As Integer, ByVal Hide As Boolean)
        For r As Integer = 1 To Grid.Rows - 1
            CType(Grid, DataGridView).Rows(r).Visible = Not Hide OrElse Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpChecked, r, Col) = C1.Win.C1FlexGrid.Classic.CellCheckedSettings.flexChecked
        Next
    End Sub

    ''' <summary>
    ''' Fits the columns and rows to their text, each row ExtraHeight taller; the other size and
    ''' the flags change nothing here.
    ''' </summary>
    Friend Sub SizeGridGeneric(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal ExtraHeight As Integer, ByVal Unused1 As Integer, ByVal Unused2 As Boolean, ByVal Unused3 As Boolean)
        Grid.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Grid.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        Grid.AutoResizeRows(DataGridViewAutoSizeRowsMode.AllCells)
        For Each Row As DataGridViewRow In CType(Grid, DataGridView).Rows
            Row.Height += ExtraHeight
        Next
    End Sub

    ''' <summary>
    ''' Aligns the column's cells from FirstRow on, and its header cells above FirstRow unless
    ''' HeaderAlign is -1.
    ''' </summary>
    Friend Sub SetGridColAlignment(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal Align As C1.Win.C1FlexGrid.TextAlignEnum, ByVal Col As Integer, ByVal FirstRow As Integer, ByVal HeaderAlign As C1.Win.C1FlexGrid.TextAlignEnum)
        Dim Alignments() As DataGridViewContentAlignment = {DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight}
        Grid.Columns(Col).DefaultCellStyle.Alignment = Alignments(Align)
        If HeaderAlign < 0 Then Return
        For r As Integer = 0 To Math.Min(FirstRow, Grid.Rows) - 1
            CType(Grid, DataGridView).Rows(r).Cells(Col).Style.Alignment = Alignments(HeaderAlign)
        Next
    End Sub

    Friend Sub SetGridCellColor(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal CellColor As Color, ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer)
        Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, Row1, Col1, Row2, Col2) = CellColor
    End Sub

End Module

Module CommonSort

    ''' <summary>
    ''' Sorts entries 1 to NumItems of SortArray, moving the same entries of DataArray with them.
    ''' </summary>
    Friend Sub Sort_Integer_Array_With_IntegerData(ByRef SortArray() As Integer, ByRef DataArray() As Integer, ByVal NumItems As Integer, ByVal Descending As Boolean)
        Array.Sort(SortArray, DataArray, 1, NumItems)
        If Descending Then
            Array.Reverse(SortArray, 1, NumItems)
            Array.Reverse(DataArray, 1, NumItems)
        End If
    End Sub

    Friend Enum sortsetEnum
        sortsetTagRegistry
    End Enum

    ''' <summary>
    ''' SortArray(1 to NumSorted) gets the indexes of the model's pipes (ObjType objtypePipe) or
    ''' junctions (any other), in the order of their tags; slot 0 holds 0.
    ''' </summary>
    Friend Sub SortedObjects(ByVal ObjType As objtypesEnum, ByVal SortSet As sortsetEnum, ByRef NumSorted As Integer, ByRef SortArray() As Integer, ByVal Unused As Integer)
        Dim Tags() As Integer
        If ObjType = objtypesEnum.objtypePipe Then
            NumSorted = MaxPipeIndex
            Tags = PipeObj.Select(Function(p) If(p Is Nothing, 0, p.Tag)).ToArray
        Else
            NumSorted = MaxJctIndex
            Tags = JctObj.Select(Function(j) If(j Is Nothing, 0, j.Tag)).ToArray
        End If
        SortArray = Enumerable.Range(0, NumSorted + 1).ToArray
        Sort_Integer_Array_With_IntegerData(Tags, SortArray, NumSorted, False)
    End Sub

    Friend Function GetObjNameAndNumber(ByVal ObjType As objtypesEnum, ByVal Index As Integer, ByVal NumSorted As Integer, ByVal SortArray() As Integer) As String
        If ObjType = objtypesEnum.objtypePipe Then Return PipeObj(Index).NumberAndName(True, 1, False)
        Return JctObj(Index).NumberAndName(True, 1, False)
    End Function

    Friend Function GetSortedObjTag(ByVal ObjType As objtypesEnum, ByVal Index As Integer) As Integer
        If ObjType = objtypesEnum.objtypePipe Then Return PipeObj(Index).Tag
        Return JctObj(Index).Tag
    End Function

    Friend Function GetSortedJctType(ByVal Index As Integer) As JunctionTypeEnum
        Return CType(JctObj(Index).JctType, JunctionTypeEnum)
    End Function

End Module

Module CommonFiles

    Friend LogFileName As String = IO.Path.Combine(IO.Path.GetTempPath, "CodeBase.log")

    Friend Sub WriteLog(Optional ByVal ex As Exception = Nothing)
        IO.File.AppendAllText(LogFileName, Now.ToString("s") & " " & If(ex Is Nothing, "", ex.ToString) & vbCrLf)
    End Sub

    Friend Function FileExists(ByVal FileName As String) As Boolean
        Return IO.File.Exists(FileName)
    End Function

End Module

Module Common_Mod

    Friend Function GetAppNumber(ByRef AppName As String) As Integer
        AppName = RENVEVIAAppName
        Return AppNumEnum.ReciprocatingCompressor
    End Function

    Friend Function ShowMessage(ByVal Message As String, Optional ByVal Buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal Icon As MessageBoxIcon = MessageBoxIcon.None, Optional ByVal Owner As IWin32Window = Nothing, Optional ByVal HelpTopic As HelpSource.HelpEnum = HelpSource.HelpEnum.None, Optional ByVal DefaultButton As MessageBoxDefaultButton = MessageBoxDefaultButton.Button1, Optional ByVal Unused As Object = Nothing, Optional ByVal Options As MessageBoxOptions = 0) As DialogResult
        Return MessageBox.Show(Owner, Message, RENVEVIAAppName, Buttons, Icon, DefaultButton, Options)
    End Function

    Friend Sub ShowMessage(ByVal ex As Exception, ByVal Owner As IWin32Window, ByVal Context As String)
        WriteLog(ex)
        MessageBox.Show(Owner, Context & ex.Message, RENVEVIAAppName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>
    ''' The number of the run's time step nearest the time; the flag changes nothing here.
    ''' </summary>
    Friend Function GetNearestTimeStep(ByVal TimeSeconds As Double, ByVal Unused As Boolean) As Integer
        Return CInt(Math.Round(TimeSeconds / SectioningData.TimeStep, MidpointRounding.AwayFromZero))
    End Function

    ''' <summary>
    ''' The text of an error met while a file dialog was shown.
    ''' </summary>
    Friend Function CMDialogErrorCheck(ByVal ErrorNumber As Integer) As String
        Return ErrorToString(ErrorNumber)
    End Function

    ''' <summary>
    ''' Output values at or below the flag are markers, not results; the one marker here is
    ''' NOT_APPLICABLE, shown as "N/A".
    ''' </summary>
    Friend Const NOT_APPLICABLE As Single = -1.0E+30F

    Friend Function GetSpecialOutputFlags(ByVal FlagIndex As Integer, ByVal Highest As Boolean) As Single
        Return NOT_APPLICABLE
    End Function

    Friend Function GetSpecialOutputText(ByVal Value As Double) As String
        Return "N/A"
    End Function

End Module
