''' <summary>
''' Beherbergt die Funktionen, die etwas mit dem Thema Behörden- oder Finanzkasse zu tun haben
''' </summary>
''' <remarks>Mandanten:
''' - Allgemeine Angaben
''' - Rechnungs- und Kassenzeichen
''' - Disziplinarverfahren
''' 
''' Behörden:
''' - Behördeninfo</remarks>
Partial Public Class GuvA


#Region "Hilfsfunktionen"

#End Region

End Class
