Imports Dravelin.Trace
Imports Melbelio
Imports CynoRia.Hilfsfunktionen
Partial Public Class frmStammdaten


#Region "BEHÖRDENDATEN"


#End Region 'BEHÖRDENDATEN END

End Class
