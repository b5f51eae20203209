''' <summary>
''' Holds bit values that combine: HalfPlus equals Half Or Plus (2 + 1 = 3).
''' </summary>
Public Enum ImageExtraMarks
    None
    Half = 2
    Plus = 1
    HalfPlus = 3
    OneTop = 64
    PlaceEqual = 128
End Enum
