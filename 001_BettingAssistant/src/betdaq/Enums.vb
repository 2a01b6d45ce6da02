Namespace betdaq

    ''' <summary>
    ''' Market status codes as the API sends them in Status, the same codes the other price paths
    ''' test by number (exchAPI.CompressPrices.vb, betdaqStream.vb): 2 active, 3 suspended.
    ''' </summary>
    Public Enum enumMarketStatus As Short
        ACTIVE = 2
        SUSPENDED = 3
    End Enum

    ''' <summary>
    ''' Selection status codes as the API sends them in Status. As the other price paths read them
    ''' (exchAPI.CompressPrices.vb, betdaqStream.vb), 4 is a non-runner and 1, 2, 3, 5, 6, 8 and 9 are listed
    ''' as runners (2 active).
    ''' </summary>
    Public Enum enumRunnerStatus As Short
        WITHDRAW = 1
        ACTIVE = 2
        DYING = 3
        NONRUNNER = 4
        REMOVED = 5
        WINER = 6
        LOSER = 8
        REMOVED_VACANT = 9
    End Enum

End Namespace
