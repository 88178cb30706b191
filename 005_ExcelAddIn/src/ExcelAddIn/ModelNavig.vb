Imports Microsoft.Office.Interop

Namespace ExcelAddIn
Module ModelNavig

    ''' <summary>
    ''' The Excel application the Model Navigator works on, set when the navigator starts.
    ''' </summary>
    Public ModelNavigatore As Excel.Application

End Module
End Namespace
