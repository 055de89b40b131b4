Option Explicit On

''' <summary>
''' 取込ファイル一覧
''' </summary>
Public Class T070ImpListBody
End Class
