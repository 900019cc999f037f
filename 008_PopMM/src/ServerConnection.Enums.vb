Partial Public NotInheritable Class ServerConnection

    ''' <summary>
    ''' The options of a game table, sent and received in GameOption packets.
    ''' </summary>
    Public Enum TableOption
        ''' <summary>The game's constants ("cards") are changed.</summary>
        Cards = 1
        ''' <summary>A random-map script; locked when every seat must have it.</summary>
        Script = 2
        ''' <summary>A map pack, by its CRC.</summary>
        Mappack = 3
        ''' <summary>A friendly game: just for fun, no results are reported.</summary>
        Open = 4
    End Enum

    ''' <summary>
    ''' A seat's map pack or script state as sent in PlayerStatus and SeatStatus; the same values
    ''' as CharacterInfo.OccupantStatus, which stores it.
    ''' </summary>
    Public Enum SeatStatus
        Ready
        Missing
        Downloading
    End Enum

End Class
