Option Explicit On

Namespace Entity
''' <summary>
''' 取込ファイル一覧
''' </summary>
Public Class T070ImpListHeader
End Class
End Namespace
