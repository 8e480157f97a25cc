' privivan's name for coves' encripta: the same behaviour under the name privivan's pages call.
Public Class Codificar
    Inherits coves.encripta
End Class
