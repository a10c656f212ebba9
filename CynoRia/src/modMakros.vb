''' <summary>
''' Tastatureingaben an das Programm senden
''' </summary>
Friend Module modMakros

    ''' <summary>
    ''' Tasten senden und warten, bis sie verarbeitet sind, z.B. "{Home}+{TAB}"
    ''' </summary>
    Friend Sub Sendkeys_SendWait(ByVal strTasten As String)
        SendKeys.SendWait(strTasten)
    End Sub

    ''' <summary>
    ''' Datei, Ordner, Web- oder Mail-Adresse mit dem zugeordneten Programm öffnen. Unter Linux  _
    ''' gibt Mono die Shell-Ausführung nicht weiter, dort öffnet xdg-open.
    ''' </summary>
    Friend Sub Shell_oeffnen(ByVal strZiel As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start(New ProcessStartInfo("xdg-open", """" & strZiel & """") With {.UseShellExecute = False})
        Else
            Process.Start(New ProcessStartInfo(strZiel) With {.UseShellExecute = True})
        End If
    End Sub

End Module
