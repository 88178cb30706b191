' Handles the comment tools of the reference analyzer control. The buttons add a comment to the
' first selected cell, or overwrite the comment picked in lwCom on the sheet named in cbo_sheet.
' NavigateIntheComents jumps to a comment on that same sheet and shows it. overwriteComment hands
' the sheet to FindComment after saving.
Imports Microsoft.Office.Interop
Namespace ExcelAddIn
Partial Public Class usfReferenceAnalyzer
    Inherits System.Windows.Forms.UserControl

#Region "Declare Variables, Function and Sub at Class Level"

    'this region is used at class level variables, regions, etc

#Region "Variables"
    
    Private Structure StructureCellWatcher 'this structure gose in module Add in
        Dim sCell As String
        Dim sShortDescription As String
        Dim sNameWorkbook As String
        Dim sNameSheet As String
        Dim InputOrOutput As String
    End Structure

    Private Structure StructureModelNavigator
        Dim sCell As String
        Dim sShortDescription As String
        Dim sComments As String
        Dim sPathWorkBook As String
        Dim sNameWorkbook As String
        Dim sNameSheet As String
    End Structure


#End Region

#End Region 'End of region Declare Variables, Function and Sub at Class Level

#Region "Declare Functions & Sub's"

#Region "Functions to Create Writer Comments"

    ''' <summary>
    ''' c is an A1-style address on the cbo_sheet worksheet. The comment is made visible and its
    ''' shape selected so it is ready to edit.
    ''' </summary>
    Public Sub NavigateIntheComents(Optional ByVal c As String = "")
        Dim WKs As Excel.Worksheet = XL.Sheets(cbo_sheet.Text)
        Dim Rng As Excel.Range
        ' This is set after the sheet lookup, so an unknown sheet name still raises to the caller.
        On Error Resume Next
        WKs.Activate()
        Rng = WKs.Range(c)
        Rng.Select()
        Rng.Comment.Visible = True
        Rng.Comment.Shape.Select(True)
    End Sub
    
    Private Sub TabPage4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage4.Click

    End Sub
    
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        load_wbks()

    End Sub

    Private Sub btn_over_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_over.Click
        overwriteComment()
    End Sub

   
    ''' <summary>
    ''' There is no error trap here. With nothing selected in lwCom, or no comment at that address,
    ''' the exception goes to the caller.
    ''' </summary>
    Public Sub overwriteComment()
        Dim Rng As Excel.Range
        Dim Wks As Excel.Worksheet
        Dim nomComment As String
        Dim nuevo As String
        Dim Com As Excel.Comment
        Wks = XL.Sheets(Me.cbo_sheet.Text)
        nomComment = Me.lwCom.Items.Item(Me.lwCom.SelectedIndices.Item(0)).SubItems(0).Text
        Rng = Wks.Range(nomComment)
        Com = Rng.Comment
        nomComment = Com.Text
        nuevo = txt_editCommnet.Text
        ' Called with only text, Comment.Text replaces the whole existing comment text.
        Com.Text(nuevo)
        FindComment(Wks, 0)

    End Sub

#End Region

    Private Sub btn_helpCom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_helpCom.Click

        WhatTheHelpCOMM()

    End Sub

    ''' <summary>
    ''' Only the top-left cell of a multi-cell selection gets the comment.
    ''' </summary>
    Private Sub btn_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_new.Click
        On Error Resume Next
        Dim rng_ As Excel.Range
        rng_ = XL.Selection
        addCom(rng_.Cells(1))

    End Sub
    
   
    ''' <summary>
    ''' If the cell already has a comment, AddComment fails and is skipped. The following lines then
    ''' replace that comment's text with the user-name header.
    ''' </summary>
    Public Sub addCom(ByVal Rng As Excel.Range)
        On Error Resume Next
        Rng.AddComment()
        Rng.Comment.Visible = True
        Rng.Comment.Text(XL.UserName & ":" & vbLf)
        Rng.Comment.Shape.Select(True)
        ' After the shape is selected, Selection is the comment box, so its font is bolded.
        XL.Selection.Font.Bold = True
    End Sub

    Private Sub TabPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage2.Click

       
    End Sub

    Private Sub TabPage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage3.Click
        
    End Sub

#End Region

End Class
End Namespace
