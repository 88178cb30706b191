' On each selection change, unless Clickeado is set, sets XL.EnableEvents to True, ignoring any
' error.
Namespace Generador
Public Class clsCellWatcher

    Public WithEvents CellWatcher As Microsoft.Office.Interop.Excel.Application

    Public Sub CellWatcher_SheetSelectionChange() Handles CellWatcher.SheetSelectionChange
        On Error Resume Next
        If Clickeado Then Exit Sub
        XL.EnableEvents = True
    End Sub


End Class
End Namespace
