Namespace Utility
    ''' <summary>
    ''' 運賃計算Parameter（UnchinCalculator.CalculateUnchin が型で振り分ける）
    ''' </summary>
    Public Interface IUnchinParameter
    End Interface
End Namespace
