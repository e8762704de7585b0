' Stand-in for DirectShow Editing Services (DexterLib), which is Windows-only. frmPictureStatus
' declares a MediaDetClass field and never uses it: the type only.
Namespace Global.DexterLib

    Public Class MediaDetClass
    End Class

End Namespace
