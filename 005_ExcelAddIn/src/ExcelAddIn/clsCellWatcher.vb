Imports Microsoft.Office.Interop
Namespace ExcelAddIn
Public Class clsCellWatcher
    'this class have the task to identify a object,link the object to the applicaction.


    Public WithEvents CellWatcher As Excel.Application

    ''' <summary>
    ''' Refreshes the list only while Clickeado is False. Events are re-enabled even when the
    ''' refresh fails.
    ''' </summary>
    Public Sub CellWatcher_SheetSelectionChange() Handles CellWatcher.SheetSelectionChange

        On Error Resume Next
        If Clickeado = True Then
        Else
            cu.RefresList()
        End If

        XL.EnableEvents = True
    End Sub


End Class
End Namespace
