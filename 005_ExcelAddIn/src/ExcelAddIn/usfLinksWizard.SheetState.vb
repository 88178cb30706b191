Imports Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Partial Public Class usfLinksWizard

    ''' <summary>
    ''' The sheet chosen in lst_sht, kept for selecte_list_hojas.
    ''' </summary>
    Private Textlst As String
    Private obj As Object

    ''' <summary>
    ''' True when the scratch sheet "kkkk" already stands in LNKO.JAB.
    ''' </summary>
    Private Function exists_sht() As Boolean
        On Error Resume Next
        Dim sh As Object
        For Each sh In XL.Workbooks("LNKO.JAB").Sheets
            If sh.Name = "kkkk" Then Return True
        Next
    End Function

End Class
End Namespace
