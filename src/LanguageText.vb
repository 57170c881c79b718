''' <summary>
''' The program's texts in the user's language. This program has one language, so a text is its
''' own translation.
''' </summary>
Friend Class LanguageText

    Friend Function GetLangString(ByVal Group As LangGroupEnum, ByVal Text As String, ByVal ParamArray Unused() As String) As String
        Return Text
    End Function

End Class
