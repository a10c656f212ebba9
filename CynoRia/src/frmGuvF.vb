Imports Dravelin
Imports Dravelin.Datastrings
Imports Dravelin.Trace
Partial Public Class frmGuvF
End Class
