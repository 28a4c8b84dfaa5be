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
    ' The result server's (020) names for the same kinds, as ResultGateway and ResultClient send them.
    Resultput = None
    Detailput = Game
    SetGameStatus = List
    ResultChange = List
    SetGameNumber = OnGame
    GetNextGame = NextGame
    Network = TabletControl
    ' Pushes from the result server to the tablets.
    SetCourtToTablet = 6
    ClearCourtToTablet = 7
    CMD_UPDATETABLE = 8
    GameFin = 9
End Enum
