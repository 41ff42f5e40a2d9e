' Declares an empty MCLogin class with no members in the LanreTec namespace.
Namespace LanreTec
Public Class MCLogin
End Class
End Namespace
