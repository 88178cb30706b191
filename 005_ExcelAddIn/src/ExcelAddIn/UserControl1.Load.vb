Namespace ExcelAddIn
Partial Public Class UserControl1
    Inherits System.Windows.Forms.UserControl

    Private Sub UserControl1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failing step below stops loading and its error is shown in a message, so a failed
        ' template read is reported to the user.
        On Error GoTo LoadError
        usc = Me

        'create the path of the addins
        getPathAddin()

        'reference the templates 
        objectsExcel()

        'open templates
        mod_run.RunProcedureVBA _
           (SemipathMAIN, "open_emb_panel")

        'create the menu templates
        For k = 1 To ArrayTemplates.Count - 1 Step 1

            ' Replace removes every ".xlam" in the name, so "Blue.xlam" is listed as "Blue".
            Dim vname As String = Replace(ArrayTemplates(k), ".xlam", "")

            ComboBox1.Items.Add(vname)
        Next

        Dim themestyles As String

        ' The template at index 1, the first one the loop listed, becomes the stored default and
        ' is read back straight away to set the shown text.
        themestyles = Replace(ArrayTemplates(1), ".xlam", "")
        SaveSetting("sp_styles", "templates", "name", themestyles)
        ComboBox1.Text = GetSetting("sp_styles", "templates", "name")


        ' The checked state is stored as the text "True" or "False".
        SaveSetting("sp_styles", "Theme", "Colors", CStr(RadioButton1.Checked))
        bol = True

        'colors
        getthemecolors() 'module 2

        'create the colors in menu 
        For i = 0 To ComboBox1.Items.Count - 1 Step 1
            ' The colour list copies the template names, so it must be filled after the template
            ' loop has run.
            cbo_colors.Items.Add(ComboBox1.Items(i).ToString)

        Next

        themes_charge()

        ' This matches ArrayTemplates(1), which was stored as the default above.
        indexSelected = 1 'the first (by default)

        controlx = "t1"
        ButtonTitle()

        'dimension 0 applys in the templates 
        applys = 0

        btn_undo.Enabled = False

        Exit Sub
LoadError:
        System.Windows.Forms.MessageBox.Show(Err.Description)
    End Sub

End Class
End Namespace
