''' <summary>
''' The model's transient events, keyed by number. An event's EventID is a letter for its kind
''' followed by the number: "M" for multi-condition events, "S" for simple ones.
''' </summary>
Module TransientEventMod

    Friend TransientEventMultiConditionList As New Dictionary(Of Integer, TransientEventMultiCondition)
    Friend TransientEventSimpleList As New Dictionary(Of Integer, TransientEventSimple)

End Module

Friend MustInherit Class TransientEvent
    Friend EventID As String = ""
    Friend Name As String = ""
End Class

Friend Class TransientEventMultiCondition
    Inherits TransientEvent
End Class

Friend Class TransientEventSimple
    Inherits TransientEvent
End Class
