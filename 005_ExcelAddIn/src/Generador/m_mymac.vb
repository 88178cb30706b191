Namespace Generador
Module m_mymac

    ''' <summary>
    ''' The query parameters that SendDataToPhp adds to its address: the mail entered.
    ''' </summary>
    Public Function GetDataToPhp(ByVal mail As String) As String
        Return "&mail=" & Uri.EscapeDataString(mail)
    End Function

End Module
End Namespace
