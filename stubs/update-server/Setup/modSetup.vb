''' <summary>
''' Stand-in des Setups, das der Update-Server ausliefert (stubs/update-server): installiert nichts,  _
''' es meldet nur, dass es gestartet wurde.
''' </summary>
Module modSetup

    Sub Main()
        Console.WriteLine("QuanoBex RVG premium Setup (Stand-in) ausgeführt: " & Environment.CommandLine)
        MsgBox("Stand-in des Setups von QuanoBex RVG premium: ausgeführt, es wird nichts installiert.", MsgBoxStyle.Information, "QuanoBex RVG premium Setup")
    End Sub

End Module
