''' <summary>
''' Lists the tie-break methods; PlusMark is zero, so an unset variable holds PlusMark, not None.
''' </summary>
Public Enum TieBreaks
   PlusMark
   ExtraImage
   LoseLowest
   LoseLast
   LoseRandom
   None
End Enum
