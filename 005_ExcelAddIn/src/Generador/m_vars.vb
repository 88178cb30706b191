' Shared names used across the add-in: its display name, help file, an auxiliary add-in file,
' control file names and one key string.
Namespace Generador
Module m_vars

    Public Const NameAddin As String = "Model Builder for Excel"
    ''' <summary>
    ''' Built from NameAddin, so renaming the add-in also renames the help file.
    ''' </summary>
    Public Const HelpAddin As String = NameAddin & ".CHM"

    ''' <summary>
    ''' Not Const, so it can be reassigned at run time.
    ''' </summary>
    Public AuxiliarSit As String = "SIT_NEW.XLAM"
    Public Const AuxiliarDlls1 As String = "QDCH.OCX"
    Public Const AuxiliarDlls2 As String = "ChPCB.OCX"
    Public Const AuxiliarDlls3 As String = "ChTAC.OCX"
    Public Const AuxiliarDlls4 As String = "QDTOOLS.OCX"

    Public Const AuxiliarDlls5 As String = "AAAAAAAAAAAQDCH.OCX"
    Public Const AuxiliarDlls6 As String = "ChPCB.OCX"
    Public Const AuxiliarDlls7 As String = "ChTAC.OCX"
    Public Const AuxiliarDlls8 As String = "QDTOOLS.OCX"

    Public Const regKey1 As String = "METST"


End Module

End Namespace
