''' <summary>
''' None = 0 is what an unassigned DataType variable holds.
''' </summary>
Public Enum DataType
    None = 0
    Game = 1
    List = 2
    OnGame = 3
    NextGame = 4
    TabletControl = 5
    Network = 6
    Detailput = 7
    GetNextGame = 8
    SetGameNumber = 9
    SetGameStatus = 10
    Resultput = 11
End Enum
