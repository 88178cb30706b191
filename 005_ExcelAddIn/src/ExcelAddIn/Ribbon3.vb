Imports Microsoft.Office.Core
Imports Microsoft.Office.Tools.Ribbon
Imports System
Imports System.IO
Imports System.IO.File
Imports System.Reflection

Namespace ExcelAddIn
''' <summary>
''' Ribbon handlers that start the add-in's commands. Each image command first calls
''' m_reg_new.QD_Enabledx and, only when that returns False, passes a workbook file name and a macro
''' name to m_utils.OpenXlFile, so both names must match what that workbook contains. The help
''' button builds the path of a .CHM file in the folder of the running assembly. Another button
''' opens a web address, and the registration button calls m_run.ShowFormulario with no check. The
''' load handler and two buttons do nothing.
''' </summary>
Public Class Ribbon3

    ''' <summary>
    ''' Empty, so no check runs when the ribbon loads; each command checks on its own click.
    ''' </summary>
    Private Sub Ribbon3_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button1.Click
        ' A True result from the check blocks the command and nothing is shown; the workbook macro
        ' is opened only on False. The other image commands follow the same rule.
        If m_reg_new.QD_Enabledx() Then
        Else
            m_utils.OpenXlFile("SIT.OCX", "ShowWizardSIT")
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button3.Click
        Dim sFilee As String
        sFilee = System.IO.Path.GetDirectoryName( _
           System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase)
        sFilee = sFilee + "\Spreadsheet Image Tools.CHM"
        ' The prefix becomes a space rather than nothing, and the trim on the next line removes
        ' it, giving C:\Addins\Spreadsheet Image Tools.CHM.
        sFilee = Strings.Replace(sFilee, "file:\", " ")
        sFilee = LTrim(RTrim(sFilee))

        ' A missing help file only shows a message; otherwise the shell opens it with the program
        ' registered for .CHM files.
        If File.Exists(sFilee) Then Process.Start(sFilee) Else MsgBox("File Does Not Exist") : Exit Sub

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button7.Click
        ' The shell opens the address with the program registered for web links.
        Process.Start("http://www.vendor-tools.example/")
    End Sub

    ''' <summary>
    ''' Empty handler, so clicking this button has no effect, as with Button4.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button2.Click

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button4.Click

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button5.Click
        ' Registration has no check, so it stays reachable while the other commands are blocked.
        m_run.ShowFormulario()
    End Sub

    ''' <summary>
    ''' Same rule as Button1, but the macro comes from SIT_TOOLS.OCX, as it does for Button9.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button8.Click
        If m_reg_new.QD_Enabledx() Then
        Else
            m_utils.OpenXlFile("SIT_TOOLS.OCX", "ShowSizeTranpose")
        End If
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button9.Click
        If m_reg_new.QD_Enabledx() Then
        Else
            m_utils.OpenXlFile("SIT_TOOLS.OCX", "resizeobjects")
        End If
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button10.Click
        If m_reg_new.QD_Enabledx() Then
        Else
            m_utils.OpenXlFile("SIT.OCX", "QuickInsert_settings")
        End If
    End Sub

    Private Sub SplitButton1_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles SplitButton1.Click
        If m_reg_new.QD_Enabledx() Then
        Else
            m_utils.OpenXlFile("SIT.OCX", "QuickInsert")
        End If
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Button11.Click
        If m_reg_new.QD_Enabledx() Then
        Else
            m_utils.OpenXlFile("SIT.OCX", "ShowDelete")
        End If
    End Sub
End Class
End Namespace
