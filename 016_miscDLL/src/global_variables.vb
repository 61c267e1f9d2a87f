''' <summary>
''' Values stored in sDIndicDLL's back-test object (btObj.trendType, btObj.timeBased).
''' </summary>
Public Module global_variables
    ' Same numbers as JalnoTro's globalVars.trendType (mmDiff=1 ... closingDay=7).
    Public Enum TRENDTYPE
        MMDIFF = 1
        UP = 2
        DOWN = 3
        KILLLONG = 4
        KILLSHORT = 5
        EVEN = 6
        CLOSEDAY = 7
    End Enum
    Public Enum TIMEBASED
        BASEDDAY = 0
        BASEDMONTH = 1
    End Enum
End Module
