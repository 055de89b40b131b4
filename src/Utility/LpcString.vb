Namespace Utility

    ''' <summary>
    ''' String-backed LpcBase. Width helpers re-encode the current Text on every call.
    ''' </summary>
    Public Class LpcString : Inherits LpcBase

        ''' <summary>
        ''' Stringにてバイト文字列計算を行う
        ''' </summary>
        ''' <remarks></remarks>
        Private _LpcString As String

        ''' <summary>
        ''' Default用変換配列
        ''' </summary>
        ''' <remarks></remarks>
        Private Shared _DefaultEncoding As System.Text.Encoding = System.Text.Encoding.Unicode

        ''' <summary>
        ''' デフォルトコンストラクタ
        ''' </summary>
        ''' <remarks>文字列をstringEmptyで初期化します<br />
        ''' Default Encodingにて変換します。</remarks>
        Public Sub New()
            Me.New(String.Empty, _DefaultEncoding)
        End Sub

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="text">文字列設定</param>
        ''' <remarks>
        ''' Default Encodingにてで変換します
        ''' </remarks>
        Public Sub New(ByVal text As String)
            Me.New(text, _DefaultEncoding)
        End Sub

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="enc">エンコード設定</param>
        ''' <remarks>Textに文字列をstringEmptyで初期化します</remarks>
        Public Sub New(ByVal enc As System.Text.Encoding)
            MyBase.New(enc)
        End Sub

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        ''' <param name="text">文字列設定</param>
        ''' <param name="enc">エンコード設定</param>
        Public Sub New(ByVal text As String, ByVal enc As System.Text.Encoding)
            MyBase.New(text, enc)
        End Sub

        ''' <summary>
        ''' テキスト
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks> StringBuilder系クラスとのオーバーロード調整用プロパティー<br />
        ''' Set処理(Text = "aaa") はStringBuilderクラスでは破棄処理<br/>
        ''' LpcStringクラスduキャストと、Appendの追加処理と負荷が異なります</remarks>
        Public Overrides Property Text As String
            Get
                Return _LpcString
            End Get
            Set(ByVal value As String)
                _LpcString = value
            End Set
        End Property

        ''' <summary>
        ''' Default用変換プロパティー
        ''' </summary>
        ''' <value>DefaultEncoding</value>
        ''' <returns>DefaultEncoding(共通)</returns>
        ''' <remarks></remarks>
        Public Shared Property DefaultEncoding As System.Text.Encoding
            Get
                Return _DefaultEncoding
            End Get
            Set(ByVal value As System.Text.Encoding)
                _DefaultEncoding = value
            End Set
        End Property

        ''' <summary>
        ''' 等価判定演算子
        ''' </summary>
        ''' <param name="obj">文字列</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim retbool As Boolean = False
            If obj IsNot Nothing Then
                If TypeOf obj Is LpcString Then
                    Dim lpcstr As LpcString = CType(obj, LpcString)
                    ' Only Text is compared, ordinally. Two instances with different EncMode
                    ' values are equal when their text matches.
                    retbool = Text.Equals(lpcstr.Text)
                ElseIf TypeOf obj Is String Then
                    retbool = Text.Equals(obj.ToString)
                End If
            Else
                Return retbool
            End If
            Return retbool
        End Function

        ''' <summary>
        ''' 等価演算子
        ''' </summary>
        ''' <param name="text1">文字列1</param>
        ''' <param name="text2">文字列2</param>
        ''' <returns>True:等価 False:等価ではない</returns>
        ''' <remarks> 結果を持つのか？　</remarks>
        Public Overloads Shared Operator =(ByVal text1 As LpcString, ByVal text2 As String) As Boolean
            ' Goes through the Equals override above, so Text is compared with text2. A Nothing
            ' text1 throws NullReferenceException.
            Return text1.Equals(text2)
        End Operator

        ''' <summary>
        ''' 等価演算子 (最適化用)
        ''' </summary>
        ''' <param name="text1">文字列1</param>
        ''' <param name="text2">文字列2</param>
        ''' <returns>True:等価 False:等価ではない</returns>
        ''' <remarks> 結果を持つのか？　</remarks>
        Public Overloads Shared Operator =(ByVal text1 As String, ByVal text2 As LpcString) As Boolean
            Return text2.Equals(text1)
        End Operator

        ''' <summary>
        ''' 不等価演算子
        ''' </summary>
        ''' <param name="text1">文字列1</param>
        ''' <param name="text2">文字列2</param>
        ''' <returns>True:不等価 False:不等価ではない</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator <>(ByVal text1 As LpcString, ByVal text2 As String) As Boolean
            Return Not text1.Equals(text2)
        End Operator

        ''' <summary>
        '''  不等価演算子　(最適化用)
        ''' </summary>
        ''' <param name="text1">文字列1</param>
        ''' <param name="text2">文字列2</param>
        ''' <returns>True:不等価 False:不等価ではない</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator <>(ByVal text1 As String, ByVal text2 As LpcString) As Boolean
            Return Not text2.Equals(text1)
        End Operator

        ''' <summary>
        ''' 結合演算  (LpcString + String = LpcString　の処理)
        ''' </summary>
        ''' <param name="text1">文字列1</param>
        ''' <param name="text2">文字列2</param>
        ''' <returns>LpcString 文字列結合後</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator +(ByVal text1 As LpcString, ByVal text2 As String) As LpcString
            Return New LpcString(text1.Text & text2, text1.EncMode)
        End Operator

        ''' <summary>
        ''' 結合演算 (LpcString + LpcString = LpcString)処理
        ''' </summary>
        ''' <param name="text1">文字列1</param>
        ''' <param name="text2">文字列2</param>
        ''' <returns>LpcString　文字列結合後</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator +(ByVal text1 As LpcString, _
                                           ByVal text2 As LpcString) As LpcString
            Return New LpcString(text1.Text & text2.Text, text1.EncMode)
        End Operator

        ''' <summary>
        ''' 結合演算 (LpcString & Stringの場合は結合）
        ''' </summary>
        ''' <param name="text1">文字列1</param>
        ''' <param name="text2">文字列2</param>
        ''' <returns>文字列結合後</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator &(ByVal text1 As LpcString, ByVal text2 As String) As LpcString
            Return New LpcString(text1.Text & text2, text1.EncMode)
        End Operator

        ''' <summary>
        ''' 結合演算　(LpcString & LpcStringの場合は結合）
        ''' </summary>
        ''' <param name="text1">文字列1</param>
        ''' <param name="text2">文字列2</param>
        ''' <returns>文字列結合後</returns>
        ''' <remarks></remarks>
        Public Overloads Shared Operator &(ByVal text1 As LpcString, ByVal text2 As LpcString) As LpcString
            Return New LpcString(text1.Text & text2.Text, text1.EncMode)
        End Operator

        ''' <summary>
        ''' キャスト演算子　暗黙的キャスト
        ''' </summary>
        ''' <param name="text">文字列</param>
        ''' <returns>LpcString　文字列</returns>
        ''' <remarks></remarks>
        Public Shared Widening Operator CType(ByVal text As String) As LpcString
            Return New LpcString(text)
        End Operator

        ''' <summary>
        ''' キャスト演算子　明示的キャスト
        ''' </summary>
        ''' <param name="lpcstr">文字列(文字変換対応クラス)</param>
        ''' <returns>文字列</returns>
        ''' <remarks></remarks>
        Public Shared Narrowing Operator CType(ByVal lpcstr As LpcString) As String
            ' Returns Text itself. A Nothing argument throws NullReferenceException.
            Return lpcstr.Text
        End Operator

    End Class

End Namespace
