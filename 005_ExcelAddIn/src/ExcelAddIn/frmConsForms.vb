Namespace ExcelAddIn
''' <summary>
''' The consolidator's other windows, opened from frmConsWiz0 and frmConsWiz2: the quick
''' consolidation, the workbook and sheet step, the help and the save step.
''' </summary>
Public Class frmFastCons0
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "Consolidator Wizard - Quick consolidation"
    End Sub
End Class

Public Class WorkbooksSheets
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "Consolidator Wizard Step 2 of 4"
    End Sub
End Class

Public Class frmConsHelp
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "Consolidator Wizard - Help"
    End Sub
End Class

Public Class usf_save
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.Text = "Consolidator Wizard - Save the consolidation"
    End Sub
End Class
End Namespace
