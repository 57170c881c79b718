''' <summary>
''' Collects the messages of a run, each made from the text of its type and the items given.
''' </summary>
Friend Class MessageMgr

    Friend Enum messageTypeEnum
        PFANumMaxPeakExceeded
        PSNumItems
        PSMostSevere
        PSItemsPSI
        PSItemsKPA
        PFAAllPeakPressOK
        PSAllOK
    End Enum

    ''' <summary>
    ''' There is a format text for every member of messageTypeEnum, so the lookup in addMessage
    ''' finds each type, and the numbered placeholders take the items in order.
    ''' </summary>
    Private Shared ReadOnly MessageText As New Dictionary(Of messageTypeEnum, String) From {
        {messageTypeEnum.PFANumMaxPeakExceeded, "The peak pulsation exceeds the API 618 limit at {0} pipe station(s)."},
        {messageTypeEnum.PSNumItems, "Pulsation summary: {0} item(s) above the allowed pulsation amplitude."},
        {messageTypeEnum.PSMostSevere, "Only the {0} most severe violations are listed."},
        {messageTypeEnum.PSItemsPSI, "Pipe {0} station {1}: allowed amplitude {2} psi at {3} Hz, amplitude {4} psi ({5}% of limit)."},
        {messageTypeEnum.PSItemsKPA, "Pipe {0} station {1}: allowed amplitude {2} kPa at {3} Hz, amplitude {4} kPa ({5}% of limit)."},
        {messageTypeEnum.PFAAllPeakPressOK, "The peak pulsation at every pipe station is within the API 618 limit."},
        {messageTypeEnum.PSAllOK, "Pulsation summary: all pipe stations are within the allowed pulsation amplitude."}}

    Friend ReadOnly Messages As New List(Of String)

    Friend Sub addMessage(ByVal MessageType As messageTypeEnum, ByVal Items As List(Of String), ByVal ObjectIndex As Integer, ByVal IsWarning As Boolean)
        ' Items fill the placeholders by position, so PSItemsPSI needs six items. Fewer items than
        ' a text's highest placeholder make String.Format throw a FormatException, while extra
        ' items are ignored.
        Messages.Add(String.Format(MessageText(MessageType), Items.ToArray))
    End Sub

    ''' <summary>
    ''' Empties Messages before a new run, so the list then holds only that run's texts.
    ''' </summary>
    Friend Sub Clear()
        Messages.Clear()
    End Sub

End Class
