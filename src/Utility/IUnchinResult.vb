Namespace Utility
    ''' <summary>
    ''' 運賃計算Result
    ''' </summary>
    Public Interface IUnchinResult
        ''' <summary>
        ''' 計算結果（True：正常）
        ''' </summary>
        Property Result As Boolean
    End Interface
End Namespace
