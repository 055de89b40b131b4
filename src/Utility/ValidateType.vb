Namespace Utility
    '''-------------------------------------------------------------------------------------------------
    ''' <summary>   Values that represent ValidateType. </summary>
    '''-------------------------------------------------------------------------------------------------
    Public Enum ValidateType
        ''' <summary>   全角 </summary>
        FullWidth = 5
        ''' <summary>   半角カナ </summary>
        HalfKana = 1
        ''' <summary>   A Number. </summary>
        Digit = 2
        ''' <summary>   An enum constant representing the up letter option. </summary>
        UpLetter = 3
        ''' <summary>   An enum constant representing the low letter option. </summary>
        LowLetter = 4
        ''' <summary>   An enum constant representing the symbol option. </summary>
        Symbol = 6
        ''' <summary>
        ''' A Number  郵便番号
        ''' </summary>
        Zip = 7
        ''' <summary>
        ''' Ａｒ(Number + "-")  電話
        ''' </summary>
        Tel = 8
    End Enum
End Namespace
