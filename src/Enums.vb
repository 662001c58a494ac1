Option Explicit On
Option Strict On

Public Enum steunType
    rol
    scharnier
    inklemmingbegin
    inklemmingeind
End Enum

''' <summary>
''' Values start at 1; none (0) is no side.
''' </summary>
Public Enum Side
    none = 0
    up = 1
    right = 2
    down = 3
    left = 4
End Enum

Public Enum VerdeeldType
    eigengewicht
    loodrecht
    mobiel
End Enum

Public Enum Vgln
    H
    V
    M
End Enum

''' <summary>
''' Flags combine, so 3 means snap and ortho together.
''' </summary>
<Flags>
Public Enum SnapStyles
    none = 0
    snap = 1
    ortho = 2
End Enum
