' Declares frmConsWiz5 within ExcelAddIn; this declaration defines no members or behavior.
Namespace ExcelAddIn
Public Class frmConsWiz5

End Class
End Namespace
