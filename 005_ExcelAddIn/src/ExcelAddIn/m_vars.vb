Namespace ExcelAddIn
''' <summary>
''' Holds the add-in's display name and help file name.
''' </summary>
Module m_vars

    Public Const NameAddin As String = "Spreadsheet Image Tools"
    Public Const HelpAddin As String = "Spreadsheet Image Tools.CHM"
End Module
End Namespace
