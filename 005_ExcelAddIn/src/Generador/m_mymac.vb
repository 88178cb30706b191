Namespace Generador
Module m_mymac

    ''' <summary>
    ''' The query parameters that SendDataToPhp adds to the address: the mail and this machine.
    ''' </summary>
    Public Function GetDataToPhp(ByVal mail As String) As String
        Return "&mail=" & Uri.EscapeDataString(mail) & "&mc=" & Uri.EscapeDataString(Environment.MachineName)
    End Function

End Module
End Namespace
