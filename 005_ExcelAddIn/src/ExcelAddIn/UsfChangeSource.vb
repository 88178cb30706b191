' Lets the user retarget sheet references inside formulas from one worksheet name to another. When
' the form loads, it fills two lists with the active workbook's sheet names. OK runs
' ChangeSheet_Click, which picks a scope from the radio buttons, asks for confirmation and calls
' ReplaceFormulas. It then hands control back through audit_links.TheLinkForm.Continuess. State is
' shared with audit_links through Hold (a cell address), PressTheListViewInternal and
' ContinueReplace, which becomes True only after a replace was attempted.
Imports Microsoft.Office.Interop.Excel

Namespace ExcelAddIn
Public Class UsfChangeSource
    ''' <summary>
    ''' Grows the array by one slot per worksheet with ReDim Preserve, so it returns Nothing when
    ''' there are no worksheets.
    ''' </summary>
    Private Function AllSheets() As String()
        On Error Resume Next
        Dim Plains() As String
        Dim i As Integer
        Dim jk As Worksheet
        For Each jk In XL.Worksheets
            ReDim Preserve Plains(i)
            Plains(i) = jk.Name
            i = i + 1
        Next
        Return Plains
    End Function
    Private Sub UsfChangeSource_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The lists are filled only when audit_links.Hold holds an address; otherwise the form
        ' opens with empty lists.
        If audit_links.Hold = "" Then
            Exit Sub
        Else
            audit_links.PressTheListViewInternal = True
            load_AllSheets()
        End If
    End Sub
    Sub load_AllSheets()
        Dim jk As Workbook
        Dim i As Integer
        Dim Finish As Integer
        jk = XL.ActiveWorkbook
        For i = 1 To jk.Sheets.Count
            ListBox1.Items.Add(jk.Sheets(i).name)
            ListBox2.Items.Add(jk.Sheets(i).name)
        Next
        ' Both lists default to the first sheet, so an unchanged OK counts as "same sheet" and
        ' replaces nothing.
        ListBox1.SelectedIndex = 0
        ListBox2.SelectedIndex = 0
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.Close()
    End Sub

    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        ' ChangeSheet_Click must run first, because it sets audit_links.ContinueReplace before
        ' Continuess is called.
        Call ChangeSheet_Click()
        audit_links.TheLinkForm.Continuess()
        Me.Close()
    End Sub
    Private Sub ChangeSheet_Click()
        On Error Resume Next

        On Error Resume Next

        Dim jk As Workbook
        Dim SheetInitial As String
        Dim SheetFinal As String

        ' Reset first so that every early exit below leaves ContinueReplace False.
        audit_links.ContinueReplace = False

        If audit_links.Hold = "" Then
            Exit Sub
        End If

        Dim yuiop As String
        Dim TheOption As Byte

        ' Maps the radio buttons to scopes: item 1, sheet 2, workbook 3, range 4. If none is
        ' checked the value stays 0, and ReplaceFormulas then changes nothing.
        If rbt_item.Checked = True Then
            TheOption = 1
        Else
            If rbt_wb.Checked = True Then
                TheOption = 3
            Else
                If rbt_sheet.Checked = True Then
                    TheOption = 2
                Else
                    If rbt_range.Checked = True Then
                        TheOption = 4
                    End If
                End If
            End If
        End If

        If TheOption = 1 Then
            If audit_links.PressTheListViewInternal = False Then
                MsgBox("Select an Internal links list's item.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If

        SheetInitial = ListBox1.Text
        SheetFinal = ListBox2.Text
        If SheetInitial = SheetFinal Then
            Exit Sub
        Else
            Dim answer As MsgBoxResult
            answer = MsgBox("Are you sure to want to change the internal link(s)?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If answer = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Call ReplaceFormulas(SheetInitial, SheetFinal, TheOption)

        audit_links.ContinueReplace = True

    End Sub

    Public Sub ReplaceFormulas(ByVal SheetInitial As String, ByVal SheetFinal As String, ByVal TheOption As Byte)
        On Error Resume Next
        Dim Theform As String
        Dim sheetName As String
        Dim formulaCells As Range
        ' Names containing a space are wrapped in single quotes to match how formulas write them,
        ' e.g. My Sheet becomes 'My Sheet'.
        If InStr(SheetInitial, " ") <> 0 Then
            SheetInitial = "'" & SheetInitial & "'"
        End If
        If InStr(SheetFinal, " ") <> 0 Then
            SheetFinal = "'" & SheetFinal & "'"
        End If
        Dim CellRange As String
        If TheOption = 1 Then
            CellRange = audit_links.Hold
            If CellRange = "" Then
                Exit Sub
            End If
            ' Resolves Hold to its parent sheet and a normalized address, so the single cell is
            ' read and written on that sheet.
            sheetName = XL.Range(CellRange).Parent.Name
            CellRange = XL.Range(CellRange).Address
            Theform = XL.Sheets(sheetName).Range(CellRange).Formula
            XL.Sheets(sheetName).Range(CellRange).Formula = ReplaceSheetRef(Theform, SheetInitial, SheetFinal)
        Else
            If TheOption = 2 Then
                formulaCells = XL.ActiveSheet.Cells.SpecialCells(XlCellType.xlCellTypeFormulas)
                ' Scopes 2 to 4 use Excel's partial-text Replace (Lookat 2 is xlPart, SearchOrder
                ' 1 is xlByRows), which does not apply ReplaceSheetRef's boundary test.
                formulaCells.Replace(What:=SheetInitial, Replacement:=SheetFinal, Lookat:=2, SearchOrder:=1, MatchCase:=False, SearchFormat:=False, ReplaceFormat:=False)
                Exit Sub
            End If
            If TheOption = 3 Then
                For Each wsAll As Worksheet In XL.ActiveWorkbook.Worksheets
                    ' SpecialCells raises an error when a sheet has no formulas. Under Resume Next
                    ' the variable would keep the previous sheet's range, so it is cleared first.
                    formulaCells = Nothing
                    formulaCells = wsAll.Cells.SpecialCells(XlCellType.xlCellTypeFormulas)
                    If Not formulaCells Is Nothing Then formulaCells.Replace(What:=SheetInitial, Replacement:=SheetFinal, Lookat:=2, SearchOrder:=1, MatchCase:=False, SearchFormat:=False, ReplaceFormat:=False)
                Next
            ElseIf TheOption = 4 Then
                ' SpecialCells on a one-cell selection would search the whole sheet, so a single
                ' cell is used directly, and only if it has a formula.
                If XL.Selection.Cells.Count = 1 Then
                    formulaCells = Nothing
                    If XL.Selection.HasFormula Then formulaCells = XL.Selection.Cells
                Else
                    formulaCells = XL.Selection.Cells.SpecialCells(XlCellType.xlCellTypeFormulas)
                End If
                formulaCells.Replace(What:=SheetInitial, Replacement:=SheetFinal, Lookat:=2, SearchOrder:=1, MatchCase:=False, SearchFormat:=False, ReplaceFormat:=False)
            End If
        End If
    End Sub

    Private Function ReplaceSheetRef(ByVal fm As String, ByVal oldRef As String, ByVal newRef As String) As String
        ' Only references of the form OldName! that are not the tail of a longer sheet name are
        ' rewritten.
        Dim p As Integer = InStr(fm, oldRef & "!")
        Do While p > 0
            ' A match is accepted at the start or after a character that is not a letter, digit,
            ' underscore or dot. For =Sheet1!A1+MySheet1!B2 with oldRef Sheet1, only the first is
            ' replaced, giving =Sheet9!A1+MySheet1!B2 for newRef Sheet9.
            If p = 1 OrElse Not (Char.IsLetterOrDigit(fm(p - 2)) OrElse fm(p - 2) = "_"c OrElse fm(p - 2) = "."c) Then
                ' Only the name is swapped; the "!" is kept from the original text.
                fm = Mid(fm, 1, p - 1) & newRef & Mid(fm, p + Len(oldRef))
                ' Searching resumes after the inserted name, so a newRef containing oldRef is not
                ' matched again.
                p = InStr(p + Len(newRef), fm, oldRef & "!")
            Else
                p = InStr(p + 1, fm, oldRef & "!")
            End If
        Loop
        Return fm
    End Function
End Class
End Namespace
