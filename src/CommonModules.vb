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

    Friend Function FormatNum(ByVal Value As String, ByVal NumDecimals As Integer, ByVal Style As Integer) As String
        Return CDbl(Value).ToString("F" & NumDecimals)
    End Function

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
