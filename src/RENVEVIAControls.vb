''' <summary>
''' A drop-down list of texts, each carrying a value. Values are matched by the text they give,
''' so a value added as text is found by the number it spells and the other way round.
''' </summary>
Public Class RENVEVIAComboBox
    Inherits ComboBox

    Friend Class ListItem
        Friend ReadOnly Text As String
        Friend ReadOnly Value As Object

        Friend Sub New(ByVal ItemText As String, ByVal ItemValue As Object)
            Text = ItemText
            Value = ItemValue
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Friend ReadOnly Property RENVEVIAList As New List(Of ListItem)

    ''' <summary>
    ''' Empties the list; items added until BindEnd are shown then.
    ''' </summary>
    Friend Sub BindStart()
        BeginUpdate()
        Items.Clear()
        RENVEVIAList.Clear()
    End Sub

    ''' <summary>
    ''' The callers' third argument changes nothing here.
    ''' </summary>
    Friend Sub RENVEVIAListAdd(ByVal Text As String, ByVal Value As Object, Optional ByVal Unused As Integer = 0)
        RENVEVIAList.Add(New ListItem(Text, Value))
    End Sub

    Friend Sub BindEnd()
        Items.AddRange(RENVEVIAList.ToArray)
        EndUpdate()
    End Sub

    Private Shared Function ValueText(ByVal Value As Object) As String
        If TypeOf Value Is [Enum] Then Value = Convert.ToInt64(Value)
        Return Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' -1 when no item has the value.
    ''' </summary>
    Friend Function RENVEVIAListGetIndex(ByVal Value As Object) As Integer
        Return RENVEVIAList.FindIndex(Function(i) ValueText(i.Value) = ValueText(Value))
    End Function

    Friend Function RENVEVIAListGetValue(ByVal Text As String) As Object
        Dim Item As ListItem = RENVEVIAList.Find(Function(i) i.Text = Text)
        Return If(Item Is Nothing, Nothing, Item.Value)
    End Function

    Friend Function RENVEVIAListSelectedValue() As Object
        Return SelectedValue
    End Function

    Friend Function RENVEVIAListSelectedNameDisplayText() As String
        Return Text
    End Function

    ''' <summary>
    ''' The callers' second argument changes nothing here.
    ''' </summary>
    Friend Sub RENVEVIAListSetSelectedItem(ByVal Value As Object, ByVal Unused As Boolean)
        SelectedValue = Value
    End Sub

    ''' <summary>
    ''' The value of the selected item, Nothing when none is; setting a value no item has clears
    ''' the selection.
    ''' </summary>
    Friend Shadows Property SelectedValue As Object
        Get
            Return If(SelectedIndex < 0, Nothing, RENVEVIAList(SelectedIndex).Value)
        End Get
        Set(ByVal Value As Object)
            SelectedIndex = RENVEVIAListGetIndex(Value)
        End Set
    End Property
End Class

''' <summary>
''' A drop-down list of units, filled by LoadUnitsInCombo or, with values, as its base.
''' </summary>
Public Class RENVEVIAUnitComboBox
    Inherits RENVEVIAComboBox
End Class

''' <summary>
''' A list of texts, each carrying a value.
''' </summary>
Public Class AFTListBox
    Inherits ListBox

    Friend ReadOnly Property AFTList As New List(Of RENVEVIAComboBox.ListItem)

    Friend Sub AFTListAdd(ByVal Text As String, ByVal Value As Object)
        AFTList.Add(New RENVEVIAComboBox.ListItem(Text, Value))
        Items.Add(AFTList.Last)
    End Sub
End Class

''' <summary>
''' A group box whose caption carries a check box. Its one use here is always hidden, so it shows
''' as a plain group box with RENVEVIAText as its caption.
''' </summary>
Public Class RENVEVIACheckedGroupBox
    Inherits GroupBox

    Friend Property RENVEVIAChecked As Boolean
    Friend Property RENVEVIACheckEventClearTextOption As Boolean
    Friend Property RENVEVIAExpandedHeight As Integer
    Friend Property RENVEVIALineColor As Color

    Friend Property RENVEVIAText As String
        Get
            Return Text
        End Get
        Set(ByVal Value As String)
            Text = Value
        End Set
    End Property
End Class

''' <summary>
''' A panel under a header button that folds it: expanded, the panel is ExpandedHeight tall;
''' collapsed, only the header shows. A height set while it shows more than the header becomes
''' its expanded height.
''' </summary>
Friend Class RENVEVIAPanelXpand
    Inherits Panel

    Private WithEvents BTN_Header As New Button With {.Dock = DockStyle.Top, .Height = 25, .TextAlign = ContentAlignment.MiddleLeft, .ImageAlign = ContentAlignment.MiddleLeft, .TextImageRelation = TextImageRelation.ImageBeforeText}
    Private mvarIsExpanded As Boolean = True
    Private mvarCollapsedImage As Image
    Private mvarExpandedImage As Image

    ' Kept for the designer: the header is always a button across the panel, and the panel draws
    ' no borders of its own.
    Friend Property HasHeader As Boolean
    Friend Property FillHeaderWithButton As Boolean
    Friend Property ExpandToFillContainer As Boolean
    Friend Property BorderTop As Boolean
    Friend Property BorderBottom As Boolean
    Friend Property BorderLeft As Boolean
    Friend Property BorderRight As Boolean
    Friend Property BorderUnderHeader As Boolean
    Friend Property BorderColor As Color
    Friend Property HeightMax As Integer
    Friend Property HeightMin As Integer

    Friend Property ExpandedHeight As Integer

    Friend Sub New()
        Controls.Add(BTN_Header)
    End Sub

    Friend Property Caption As String
        Get
            Return BTN_Header.Text
        End Get
        Set(ByVal Value As String)
            BTN_Header.Text = Value
        End Set
    End Property

    Friend Property HeaderHeight As Integer
        Get
            Return BTN_Header.Height
        End Get
        Set(ByVal Value As Integer)
            BTN_Header.Height = Value
        End Set
    End Property

    Friend Property CollapsedImage As Image
        Get
            Return mvarCollapsedImage
        End Get
        Set(ByVal Value As Image)
            mvarCollapsedImage = Value
            ShowHeaderImage()
        End Set
    End Property

    Friend Property ExpandedImage As Image
        Get
            Return mvarExpandedImage
        End Get
        Set(ByVal Value As Image)
            mvarExpandedImage = Value
            ShowHeaderImage()
        End Set
    End Property

    Friend Property IsExpanded As Boolean
        Get
            Return mvarIsExpanded
        End Get
        Set(ByVal Value As Boolean)
            mvarIsExpanded = Value
            Height = If(Value, ExpandedHeight, HeaderHeight)
            ShowHeaderImage()
        End Set
    End Property

    Private Sub ShowHeaderImage()
        BTN_Header.Image = If(mvarIsExpanded, mvarExpandedImage, mvarCollapsedImage)
    End Sub

    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        MyBase.OnSizeChanged(e)
        If Height <> HeaderHeight Then ExpandedHeight = Height
    End Sub

    Private Sub BTN_Header_Click(sender As Object, e As EventArgs) Handles BTN_Header.Click
        IsExpanded = Not IsExpanded
    End Sub
End Class
