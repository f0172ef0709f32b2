Public Module GeneralCimeraFunctions

    ''' <summary>1 for True, 0 for False, as Boolean columns hold them.</summary>
    Public Function CBoolToInt(ByVal rblnValue As Boolean) As Integer
        Return If(rblnValue, 1, 0)
    End Function

End Module
