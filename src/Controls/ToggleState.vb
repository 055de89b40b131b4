Namespace Controls

#Region "NH_DateTimeFormat"
    ''' <summary>
    ''' The values start at 2, so a variable that was never set holds 0 and matches no format.
    ''' </summary>
    Public Enum NH_DateTimeFormat
        ''' <summary>
        ''' yyyy/MM/dd
        ''' </summary>
        YYYYMMDD = 2
        ''' <summary>
        ''' yy/MM/dd
        ''' </summary>
        YYMMDD = 3
        ''' <summary>
        ''' yyyy/MM
        ''' </summary>
        YYYYMM = 4
        ''' <summary>
        ''' yy/MM
        ''' </summary>
        YYMM = 5
    End Enum
#End Region

    Public Enum ToggleState
        ''' <summary>
        ''' Off is 0, so the default value is Off.
        ''' </summary>
        [ToggleStateOff] = 0
        [ToggleStateOn] = 1
    End Enum

End Namespace
