''' <summary>
''' Lists the kinds of competition; UndefinedComp is zero, so an unset variable holds it.
''' </summary>
Public Enum CompTypes
    UndefinedComp
    ClubComp
    InterclubComp
    AllComersComp
    PortfolioComp
    LargeInterclub
End Enum
