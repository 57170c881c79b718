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
    Friend Sub Change_ComboBox_ListIndex(ByVal Combo As ComboBox, ByVal Text As String)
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

End Module

Module CommonFiles

    Friend LogFileName As String = IO.Path.Combine(IO.Path.GetTempPath, "CodeBase.log")

    Friend Sub WriteLog(Optional ByVal ex As Exception = Nothing)
        IO.File.AppendAllText(LogFileName, Now.ToString("s") & " " & If(ex Is Nothing, "", ex.ToString) & vbCrLf)
    End Sub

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

End Module
