' Declares usfColor as an empty class visible only inside this assembly.
Namespace Generador
Friend Class usfColor

End Class
End Namespace
