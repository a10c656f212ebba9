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

End Module
