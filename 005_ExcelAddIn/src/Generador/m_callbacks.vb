' Opens a frm_register window without blocking, creating a new instance on each call.
Option Explicit On
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Threading.Thread
Imports System.Windows.Forms.Application
Namespace Generador
Module m_callbacks

    Public Sub ShowFormularioReg()
        Dim f As New frm_register
        f.Show()

    End Sub
End Module
End Namespace
