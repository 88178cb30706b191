' Declares usf_comm in the Generador namespace, with no members.
Namespace Generador
Class usf_comm

End Class
End Namespace
