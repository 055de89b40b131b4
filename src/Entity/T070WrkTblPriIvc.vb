' Declares the Entity class T070WrkTblPriIvc, which has no members.
Option Explicit On

Namespace Entity

Public Class T070WrkTblPriIvc

End Class
End Namespace
