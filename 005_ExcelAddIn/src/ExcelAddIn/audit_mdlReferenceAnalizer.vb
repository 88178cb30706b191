' Selects either the precedents or the dependents of the active cell, as chosen by ThePrecedents,
' together with the cell itself, and restores cell colours saved in the registry. prcSelectCells
' folds each related range into one selection through AddRange, then reactivates the starting
' cell. prcUndoApplyColors reads IndiceUndo numbered address and colour pairs back from the
' registry.
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Module audit_mdlReferenceAnalizer

    Public Storage() As String
    Public DireccionCelda As String
    Public DireccionHojita As String
    Public arrayData(,) As String
    ''' <summary>
    ''' Fixed at 1001 rows by 5 columns, with indices 0 to 1000 and 0 to 4.
    ''' </summary>
    Public arrayDataNueva(1000, 4) As String
    Public ArraySavedColors() As Object
    Public ArraySavedAddress() As Object
    Public IndiceUndo As Integer
    Public ArrayAddressX() As Object
    Public ThePrecedents As Boolean
    Public BeginTheTool As Boolean
    Public rngPreColor As Excel.Range
    Public rngDepColor As Excel.Range
    Public PressColorButton As Boolean
    Public Const MY_COMMENTS = "Comments_bar"
    Public rutaCr As String

    Sub prcSelectCells()
        Dim rngCurrent As Excel.Range
        Dim tmpRange As Excel.Range = Nothing
        Dim Source As Excel.Range
        Dim Dest As Excel.Range
        On Error Resume Next
        rngCurrent = XL.ActiveCell
        Dest = XL.ActiveCell

        If ThePrecedents Then
            For Each Source In Dest.Precedents
                tmpRange = AddRange(tmpRange, Source)
            Next
            tmpRange = AddRange(tmpRange, rngCurrent)
            tmpRange.Select()
            ' Reactivating keeps the starting cell as the active cell within the new selection.
            rngCurrent.Activate()
        Else
            For Each Source In Dest.Dependents
                tmpRange = AddRange(tmpRange, Source)
            Next
            tmpRange = AddRange(tmpRange, rngCurrent)
            tmpRange.Select()
            rngCurrent.Activate()
        End If
        Err.Clear()
    End Sub

    Function AddRange(Range1 As Excel.Range, Range2 As Excel.Range) As Excel.Range
        'this method is call from the method prcselectcells()
        Dim Cell As Excel.Range
        If Range1 Is Nothing Then
            If Range2 Is Nothing Then
                AddRange = Nothing
            Else
                AddRange = Range2
            End If
        Else
            If Range2 Is Nothing Then
                AddRange = Range1
            Else
                AddRange = Range1
                For Each Cell In Range2
                    ' Cells already in Range1 are skipped to keep overlaps out of the union. For
                    ' example, Range1 A1:A2 and Range2 A2:A3 add only A3, so the result covers
                    ' A1:A3.
                    If (XL.Intersect(Cell, Range1) Is Nothing) Then AddRange = XL.Union(AddRange, Cell)
                Next
            End If
        End If

    End Function

    Sub prcUndoApplyColors()
        On Error Resume Next

        Dim tmpAddress As Object, tmpcolor As Integer, a As Object

        For a = 0 To IndiceUndo - 1

            ' Keys are numbered from 0, for example "ArraySavedAddress2". An IndiceUndo of 0
            ' restores nothing.
            tmpAddress = GetSetting("MA - Auditor", "Reference Analizer", "ArraySavedAddress" & a, 0)
            tmpcolor = GetSetting("MA - Auditor", "Reference Analizer", "ArraySavedColors" & a, 0)
            XL.Range(tmpAddress).Interior.ColorIndex = tmpcolor

        Next
        Err.Clear()
    End Sub

End Module

End Namespace
