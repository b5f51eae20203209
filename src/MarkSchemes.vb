''' <summary>
''' Lists the marking schemes; Undefined is zero, so an unset variable holds it.
''' </summary>
Public Enum MarkSchemes
    Undefined
    Marks
    Places
    TripleJudge
    MultiJudge
End Enum
