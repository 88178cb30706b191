' Form for rewriting formula references from one sheet name to another in the active workbook.
' Load exits early unless audit_links.Hold is set; otherwise it flags PressTheListViewInternal and
' fills both list boxes with the sheet names. OK runs ChangeSheet_Click, which reads the scope
' radio buttons, checks the choice, asks for confirmation and calls ReplaceFormulas. It then calls
' audit_links.TheLinkForm.Continuess and closes the form. The outcome reaches other code through
' audit_links.ContinueReplace.
Option Explicit

Imports Excel = Microsoft.Office.Interop.Excel

Namespace Generador
Public Class UsfChangeSource

    Private Function AllSheets() As String()

        On Error Resume Next
        Dim NumSht As Integer, S() As String, sh As Excel.Worksheet

        For Each sh In m_utilidades.XL.Worksheets
            ' The array grows by one slot per sheet, so it ends exactly sized; with no worksheets
            ' S is never dimensioned.
            ReDim Preserve S(NumSht)
            S(NumSht) = sh.Name
            NumSht = NumSht + 1
        Next

        AllSheets = S
    End Function

    Private Sub UsfChangeSource_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If audit_links.Hold = "" Then Exit Sub
        audit_links.PressTheListViewInternal = True
        Me.load_AllSheets()
    End Sub


    Public Sub load_AllSheets()
        Dim i As Integer, Wb As Excel.Workbook
        Wb = m_utilidades.XL.ActiveWorkbook

        For i = 1 To Wb.Sheets.Count
            ListBox1.Items.Add(Wb.Sheets(i).name)
            ListBox2.Items.Add(Wb.Sheets(i).name)
        Next

        ' Preselecting the first item keeps Text non-empty, but both lists then match, so OK does
        ' nothing until the user picks a different target.
        ListBox1.SelectedIndex = 0
        ListBox2.SelectedIndex = 0
    End Sub

    Private Sub btn_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_cancel.Click
        Me.Close()
    End Sub

    Private Sub btn_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ok.Click
        ChangeSheet_Click()
        audit_links.TheLinkForm.Continuess()
        Me.Close()
    End Sub

    Private Sub ChangeSheet_Click()

        On Error Resume Next

        On Error Resume Next

        ' Reset first so that every early exit below reports no replacement; only the last line
        ' sets it True.
        audit_links.ContinueReplace = False
        If audit_links.Hold = "" Then Exit Sub

        Dim SheetInitial As String, SheetFinal As String, opt As Byte
        If Me.rbt_item.Checked Then
            opt = 1
        ElseIf Me.rbt_wb.Checked Then
            opt = 3
        ElseIf Me.rbt_sheet.Checked Then
            opt = 2
        ElseIf Me.rbt_range.Checked Then
            opt = 4
        End If

        ' If no radio button is checked, opt stays 0, ReplaceFormulas changes nothing, and
        ' ContinueReplace still ends True.
        If opt = 1 Then
            If Not audit_links.PressTheListViewInternal Then
                MsgBox("Select an Internal links list's item.", vbExclamation)
                Exit Sub
            End If

        End If

        SheetInitial = Me.ListBox1.Text

        SheetFinal = Me.ListBox2.Text

        If SheetInitial = SheetFinal Then Exit Sub

        If MsgBox("Are you sure to want to change the internal link(s)?", vbQuestion + vbYesNo) = vbNo Then Exit Sub

        ReplaceFormulas(SheetInitial, SheetFinal, opt)

        audit_links.ContinueReplace = True
    End Sub

    Public Sub ReplaceFormulas(ByVal SheetInitial As String, ByVal SheetFinal As String, ByVal TheOption As Byte)

        On Error Resume Next

        ' Sheet names containing spaces need single quotes in formulas: "My Sheet" becomes "'My
        ' Sheet'".
        If InStr(SheetInitial, " ") Then SheetInitial = "'" & SheetInitial & "'"
        If InStr(SheetFinal, " ") Then SheetFinal = "'" & SheetFinal & "'"

        Dim rngf As Excel.Range, a1 As String, fm As String, sheetn As String, rFormulas As String, ws As Excel.Worksheet
        If TheOption = 1 Then 'OPCION por Hipervinculo
            rFormulas = audit_links.Hold
            If rFormulas = "" Then Exit Sub
            sheetn = m_utilidades.XL.Range(rFormulas).Parent.Name 'Hoja que contiene la formula
            a1 = m_utilidades.XL.Range(rFormulas).Address
            fm = m_utilidades.XL.Sheets(sheetn).Range(a1).Formula
            ' Only references of the form OldName! that are not the tail of a longer sheet name
            ' are rewritten in this one cell's formula.
            m_utilidades.XL.Sheets(sheetn).Range(a1).Formula = ReplaceSheetRef(fm, SheetInitial, SheetFinal)
        ElseIf TheOption = 2 Then ' Hoja activa
            rngf = m_utilidades.XL.ActiveSheet.Cells.SpecialCells(Excel.XlCellType.xlCellTypeFormulas)
            ' xlPart replaces the old name wherever it appears as a substring, not only as a sheet
            ' prefix. If SpecialCells finds no formulas it raises an error, and the resume handler
            ' skips this call.
            rngf.Replace(SheetInitial, SheetFinal, Excel.XlLookAt.xlPart, Excel.XlSearchOrder.xlByRows, False)
        ElseIf TheOption = 3 Then ' Libro activo
            For Each ws In m_utilidades.XL.ActiveWorkbook.Worksheets
                ' Clearing rngf stops a sheet with no formulas from reusing the previous sheet's
                ' range after SpecialCells fails.
                rngf = Nothing
                rngf = ws.Cells.SpecialCells(Excel.XlCellType.xlCellTypeFormulas)
                If Not rngf Is Nothing Then rngf.Replace(SheetInitial, SheetFinal, Excel.XlLookAt.xlPart, Excel.XlSearchOrder.xlByRows, False)
            Next
        ElseIf TheOption = 4 Then
            ' A single cell is edited directly because SpecialCells on one cell searches the whole
            ' sheet instead.
            If m_utilidades.XL.Selection.Cells.Count = 1 Then
                If m_utilidades.XL.Selection.HasFormula Then m_utilidades.XL.Selection.Formula = Replace(CStr(m_utilidades.XL.Selection.Formula), SheetInitial, SheetFinal)
            Else
                rngf = m_utilidades.XL.Selection.Cells.SpecialCells(Excel.XlCellType.xlCellTypeFormulas)
                rngf.Replace(SheetInitial, SheetFinal, Excel.XlLookAt.xlPart, Excel.XlSearchOrder.xlByRows, False)
            End If
        End If
    End Sub

    Private Function ReplaceSheetRef(ByVal fm As String, ByVal oldRef As String, ByVal newRef As String) As String
        ' The search includes "!" so that only sheet prefixes match. fm(p - 2) is the character
        ' before a match, because p is 1-based.
        Dim p As Integer = InStr(fm, oldRef & "!")
        Do While p > 0
            If p = 1 OrElse Not (Char.IsLetterOrDigit(fm(p - 2)) OrElse fm(p - 2) = "_"c OrElse fm(p - 2) = "."c) Then
                ' Example: "=Sheet1!A1+MySheet1!B2" with Sheet1 to Sheet2. The first match follows
                ' "=" and is rewritten. The second follows "y" and is skipped. The kept tail
                ' starts at "!".
                fm = Left(fm, p - 1) & newRef & Mid(fm, p + Len(oldRef))
                ' Searching after the inserted name stops a newRef that contains oldRef from
                ' matching again in an endless loop.
                p = InStr(p + Len(newRef), fm, oldRef & "!")
            Else
                p = InStr(p + 1, fm, oldRef & "!")
            End If
        Loop
        Return fm
    End Function

End Class
End Namespace
