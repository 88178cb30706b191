' Constructs a usfReferenceAnalyzer with XL and shows it.
Namespace ExcelAddIn
Module Module1


    Public Sub panelx()


        Dim myFRM As usfReferenceAnalyzer
        myFRM = New usfReferenceAnalyzer(XL)
        myFRM.Show()
    End Sub

End Module
End Namespace
