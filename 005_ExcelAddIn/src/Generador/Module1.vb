' Opens a usfReferenceAnalyzer form, built with XL, through its Show method.
Namespace Generador
Module Module1

    Sub panelx()
        Dim objpanel As New usfReferenceAnalyzer(XL)
        objpanel.Show()
    End Sub
End Module
End Namespace
