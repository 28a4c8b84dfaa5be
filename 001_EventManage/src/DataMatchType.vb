''' <summary>
''' Lists five kinds of match data, with None as the zero default.
''' </summary>
Public Enum DataMatchType
    None = 0
    Entrant = 1
    EventClass = 2
    GamePair = 3
    Allowance = 4
End Enum
