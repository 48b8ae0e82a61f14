''' <summary>Text helpers.</summary>
Public NotInheritable Class SuperStrings

    ''' <summary>
    ''' Lower-cases with the current culture's rules; a Nothing Text throws NullReferenceException.
    ''' </summary>
    Public Shared Function LCase(Text As String) As String
        Return Text.ToLower
    End Function

End Class
