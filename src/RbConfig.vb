' Defines three enums, compiled only when VisioCAD equals 0; Rb_SelectType starts at 1.
#If (VisioCAD = 0) Then
Public Enum ModItemType
    BAS
    FRM
End Enum

Public Enum BakType
    File
    RngValue
    RngFmt
    Rng
End Enum

Public Enum Rb_SelectType
    TypeFun = 1
    TypeClass
    TypeNone
End Enum

#End If
