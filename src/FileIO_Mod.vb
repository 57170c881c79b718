Imports System.Reflection
Imports System.Text.RegularExpressions

Module FileIO_Mod

    ''' <summary>
    ''' Set by LoadModel to the model's full path; ProjectName takes its file name from it, so it
    ''' stays empty until a model is loaded.
    ''' </summary>
    Friend ModelFileName As String = ""
    ''' <summary>
    ''' The settings file sits in a subfolder of the user's roaming application-data folder, and
    ''' Write_INI_ForceSets creates that folder when it is missing.
    ''' </summary>
    Friend SettingsFileName As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CodeBase", "settings.ini")

    ''' <summary>
    ''' The numbered model objects a model line can name, each found or created by its number.
    ''' </summary>
    Private ReadOnly NumberedObjects As New Dictionary(Of String, Func(Of Integer, Object))(StringComparer.OrdinalIgnoreCase) From {
        {"Junction", AddressOf GetJunction},
        {"Pipe", AddressOf GetPipe},
        {"ForceSet", AddressOf GetForceSet},
        {"TransientEventMultiCondition", Function(n) GetEvent(TransientEventMultiConditionList, "M", n)},
        {"TransientEventSimple", Function(n) GetEvent(TransientEventSimpleList, "S", n)},
        {"DesignAlertSet", AddressOf GetDesignAlertSet},
        {"ExcelExportItem", Function(n) ExcelExportMgr.GetExportItemForLoad(n)}}

    ''' <summary>
    ''' Reads the model file: lines "Object.Member[.Member...] = value", members set by name.
    ''' A line that cannot be placed throws an InvalidDataException naming the file and line.
    ''' </summary>
    Friend Sub LoadModel(ByVal FileName As String)
        ' The file is read before any name is set, so a file that cannot be read leaves
        ' ModelFileName and ProjectPathName as they were.
        Dim Lines() As String = IO.File.ReadAllLines(FileName)
        ModelFileName = IO.Path.GetFullPath(FileName)
        ProjectPathName = IO.Path.GetDirectoryName(ModelFileName)
        For LineNumber As Integer = 1 To Lines.Length
            Dim Line As String = Lines(LineNumber - 1).Trim
            If Line = "" OrElse Line.StartsWith("#") Then Continue For
            Try
                ' Splitting at the first = only lets a value hold = signs: Pipe 3.Name = "a=b"
                ' gives the names Pipe 3 and Name, and the value a=b once the quotes are trimmed.
                Dim Parts() As String = Line.Split({"="c}, 2)
                If Parts.Length < 2 Then Throw New FormatException("no ""="" in the line")
                Dim Names() As String = Parts(0).Trim.Split("."c)
                Dim Value As String = Parts(1).Trim.Trim(""""c)
                ' A bare Results line sets the results file relative to the model's folder;
                ' Path.Combine returns the value unchanged when it is already a rooted path.
                If Names.Length = 1 AndAlso Names(0) = "Results" Then
                    TransOutFile.FileName = IO.Path.Combine(ProjectPathName, Value)
                    Continue For
                End If
                If Names.Length < 2 Then Throw New FormatException("no member named")
                ' A first name made of a word, spaces and digits, such as Junction 12, names a
                ' numbered object: group 1 picks the lookup in NumberedObjects and group 2 gives
                ' its number. Any other first name is looked for as a module member.
                Dim Numbered As Match = Regex.Match(Names(0), "^(\w+) +(\d+)$")
                If Numbered.Success AndAlso NumberedObjects.ContainsKey(Numbered.Groups(1).Value) Then
                    SetMember(NumberedObjects(Numbered.Groups(1).Value)(CInt(Numbered.Groups(2).Value)), Names, 1, Value)
                Else
                    SetGlobal(Names, Value)
                End If
            Catch ex As Exception
                ' Every failure on a line, from parsing or from reflection, is rethrown with the
                ' file and line prefixed and the original kept as the inner exception. Loading
                ' stops at the first bad line, and the earlier lines stay applied.
                Throw New IO.InvalidDataException(FileName & ", line " & LineNumber & ": " & ex.Message, ex)
            End Try
        Next
    End Sub

    Private Function GetJunction(ByVal Number As Integer) As Object
        ' A match is returned only at an index above 0; otherwise a new junction is created with
        ' its Number and Tag both set to the number asked for.
        Dim Index As Integer = Array.FindIndex(JctObj, Function(j) j IsNot Nothing AndAlso j.Number = Number)
        If Index > 0 Then Return JctObj(Index)
        ReDim Preserve JctObj(MaxJctIndex + 1)
        JctObj(MaxJctIndex) = New JunctionCommon With {.Number = Number, .Tag = Number}
        Return JctObj(MaxJctIndex)
    End Function

    Private Function GetPipe(ByVal Number As Integer) As Object
        Dim Index As Integer = Array.FindIndex(PipeObj, Function(p) p IsNot Nothing AndAlso p.Number = Number)
        If Index > 0 Then Return PipeObj(Index)
        ReDim Preserve PipeObj(MaxPipeIndex + 1)
        PipeObj(MaxPipeIndex) = New PipeData With {.Number = Number, .Tag = Number}
        Return PipeObj(MaxPipeIndex)
    End Function

    Private Function GetForceSet(ByVal ID As Integer) As Object
        ' An index above 0 is taken as a match; any other result adds and returns a new force set
        ' with the ID.
        Dim Index As Integer = ForceSetManager.GetForceSetIndexFromID(ID)
        If Index > 0 Then Return ForceSetManager(Index)
        Return ForceSetManager.Add(ID)
    End Function

    Private Function GetEvent(Of T As {TransientEvent, New})(ByVal List As Dictionary(Of Integer, T), ByVal Kind As String, ByVal Number As Integer) As Object
        ' A missing number gets a new event whose EventID joins the kind letter and the number:
        ' kind M with number 4 gives M4.
        If Not List.ContainsKey(Number) Then List(Number) = New T With {.EventID = Kind & Number}
        Return List(Number)
    End Function

    Private Function GetDesignAlertSet(ByVal ID As Integer) As Object
        ' Design alert sets are searched from 1 to NumDesignAlertSets by DASetID; with no match, a
        ' new set with the ID is added.
        For i As Integer = 1 To DesignAlertMgr.NumDesignAlertSets
            If DesignAlertMgr.DesignAlertSet(i).DASetID = ID Then Return DesignAlertMgr.DesignAlertSet(i)
        Next
        Return DesignAlertMgr.Add(ID)
    End Function

    ''' <summary>
    ''' A global object is a field or property of one of the program's modules.
    ''' </summary>
    Private Sub SetGlobal(ByVal Names() As String, ByVal Value As String)
        ' Only standard modules (Visual Basic Module blocks) are searched, and the first one found
        ' with a matching member takes the line.
        For Each ModuleType As Type In GetType(FileIO_Mod).Assembly.GetTypes
            If Not ModuleType.IsDefined(GetType(CompilerServices.StandardModuleAttribute), False) Then Continue For
            Dim Member As MemberInfo = FindMember(ModuleType, Names(0))
            If Member IsNot Nothing Then
                ' The global's value is read, its member chain is set, and the result is written
                ' back, which stores a changed structure into the module field.
                SetValue(Member, Nothing, SetMember(GetValue(Member, Nothing), Names, 1, Value))
                Return
            End If
        Next
        Throw New MissingMemberException("no object named """ & Names(0) & """")
    End Sub

    ''' <summary>
    ''' Sets the member named by Names(Index...) on Target and returns Target, so that a
    ''' structure's new value can be stored back in its holder.
    ''' </summary>
    Private Function SetMember(ByVal Target As Object, ByVal Names() As String, ByVal Index As Integer, ByVal Value As String) As Object
        ' Names(Index - 1) is the name whose value turned out to be Nothing, so the message names
        ' the object that is unset.
        If Target Is Nothing Then Throw New NullReferenceException(Names(Index - 1) & " is not set")
        Dim Member As MemberInfo = FindMember(Target.GetType, Names(Index))
        If Member Is Nothing Then Throw New MissingMemberException(Target.GetType.Name & " has no member """ & Names(Index) & """")
        Dim NewValue As Object
        ' Each call handles one name: for Pipe 3.A.B = 5, the call at Index 1 reads A and
        ' recurses, and the call at Index 2 reaches the last name, B, and parses 5 to B's declared
        ' type.
        If Index = Names.Length - 1 Then
            NewValue = ParseValue(Value, If(TypeOf Member Is FieldInfo, CType(Member, FieldInfo).FieldType, CType(Member, PropertyInfo).PropertyType))
        Else
            NewValue = SetMember(GetValue(Member, Target), Names, Index + 1, Value)
        End If
        ' A structure is changed through a ValueType variable, which Visual Basic does not copy.
        Dim StructureValue As ValueType = TryCast(Target, ValueType)
        ' A boxed structure is changed in place through FieldInfo.SetValue and the box is
        ' returned, so the caller stores the whole changed structure into its own holder.
        If StructureValue IsNot Nothing Then
            CType(Member, FieldInfo).SetValue(StructureValue, NewValue)
            Return StructureValue
        End If
        SetValue(Member, Target, NewValue)
        Return Target
    End Function

    Private Function FindMember(ByVal ObjectType As Type, ByVal Name As String) As MemberInfo
        Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.IgnoreCase
        ' Fields are tried before properties, and names match case-insensitively at any access
        ' level, instance or shared.
        Return If(CType(ObjectType.GetField(Name, Flags), MemberInfo), ObjectType.GetProperty(Name, Flags))
    End Function

    ''' <summary>
    ''' A property with parameters is read and written with their default values.
    ''' </summary>
    Private Function DefaultIndex(ByVal Member As PropertyInfo) As Object()
        Return Member.GetIndexParameters.Select(Function(p) p.DefaultValue).ToArray
    End Function

    Private Function GetValue(ByVal Member As MemberInfo, ByVal Target As Object) As Object
        If TypeOf Member Is FieldInfo Then Return CType(Member, FieldInfo).GetValue(Target)
        Return CType(Member, PropertyInfo).GetValue(Target, DefaultIndex(CType(Member, PropertyInfo)))
    End Function

    Private Sub SetValue(ByVal Member As MemberInfo, ByVal Target As Object, ByVal Value As Object)
        If TypeOf Member Is FieldInfo Then
            CType(Member, FieldInfo).SetValue(Target, Value)
        ElseIf CType(Member, PropertyInfo).CanWrite Then
            CType(Member, PropertyInfo).SetValue(Target, Value, DefaultIndex(CType(Member, PropertyInfo)))
        ElseIf Value Is Nothing OrElse Value.GetType.IsValueType OrElse TypeOf Value Is String Then
            Throw New MemberAccessException(Member.Name & " is read-only")
        End If
    End Sub

    ''' <summary>
    ''' Saves the force-set defaults to the settings file, as "Name = value" lines.
    ''' </summary>
    Friend Sub Write_INI_ForceSets()
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(SettingsFileName))
        ' Booleans concatenate as True or False, which is the text CBool reads back in
        ' Read_INI_ForceSets.
        IO.File.WriteAllLines(SettingsFileName, {"ForceFileIncludeMomentum = " & ForceFileIncludeMomentum, "ForceFileIncludeFriction = " & ForceFileIncludeFriction})
    End Sub

    ''' <summary>
    ''' Reads back the settings file, when there is one, at the start.
    ''' </summary>
    Friend Sub Read_INI_ForceSets()
        If Not IO.File.Exists(SettingsFileName) Then Return
        For Each Line As String In IO.File.ReadAllLines(SettingsFileName)
            ' Lines without exactly one = and names other than the two keys are ignored; a value
            ' CBool cannot read throws.
            Dim Parts() As String = Line.Split("="c)
            If Parts.Length <> 2 Then Continue For
            Select Case Parts(0).Trim
                Case "ForceFileIncludeMomentum" : ForceFileIncludeMomentum = CBool(Parts(1).Trim)
                Case "ForceFileIncludeFriction" : ForceFileIncludeFriction = CBool(Parts(1).Trim)
            End Select
        Next
    End Sub

    Private Function ParseValue(ByVal Value As String, ByVal ValueType As Type) As Object
        If ValueType.IsEnum Then
            ' An enum takes either its number or its name, case-insensitively, so 2 and a member's
            ' name both work.
            If IsNumeric(Value) Then Return [Enum].ToObject(ValueType, CInt(Value))
            Return [Enum].Parse(ValueType, Value, True)
        ElseIf ValueType Is GetType(Boolean) AndAlso IsNumeric(Value) Then
            Return CInt(Value) <> 0
        End If
        ' The invariant culture makes 12.5 read with a decimal point whatever the user's regional
        ' settings are.
        Return Convert.ChangeType(Value, ValueType, Globalization.CultureInfo.InvariantCulture)
    End Function

End Module
