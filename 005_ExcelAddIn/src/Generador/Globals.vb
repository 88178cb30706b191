' Holds shared, write-once references to the add-in instance and the Excel application factory,
' and builds the ribbon collection from that factory the first time it is read. Each setter
' accepts a value only while its backing field is still Nothing, and a second assignment throws
' NotSupportedException. Factory must be set before Ribbons is first read, because the Ribbons
' getter calls Factory.GetRibbonFactory().
Option Strict On
Option Explicit On


Namespace Generador
<System.Diagnostics.DebuggerNonUserCodeAttribute(), _
System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "12.0.0.0")> _
Partial NotInheritable Class Globals

    ''' <summary>
    ''' The private constructor blocks instantiation, since every member is Shared.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(ByVal value As ThisAddIn)
            If (_ThisAddIn Is Nothing) Then
                _ThisAddIn = value
            Else
                Throw New NotSupportedException()
            End If
        End Set
    End Property

    Private Shared _factory As Microsoft.Office.Tools.Excel.ApplicationFactory

    Friend Shared Property Factory() As Microsoft.Office.Tools.Excel.ApplicationFactory
        Get
            Return _factory
        End Get
        Set(ByVal value As Microsoft.Office.Tools.Excel.ApplicationFactory)
            If (_factory Is Nothing) Then
                _factory = value
            Else
                Throw New NotSupportedException()
            End If
        End Set
    End Property

    Friend Shared ReadOnly Property Ribbons() As Generador.ThisRibbonCollection
        Get
            If (_ThisRibbonCollection Is Nothing) Then
                _ThisRibbonCollection = New Generador.ThisRibbonCollection(Globals.Factory.GetRibbonFactory())
            End If
            Return _ThisRibbonCollection
        End Get
    End Property
End Class
End Namespace
