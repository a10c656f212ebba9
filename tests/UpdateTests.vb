''' <summary>
''' "Updateprüfung" ohne den Update-Server: der Lauf gegen stubs/update-server ist ein Versuch vom Startbefehl aus
''' </summary>
Public Class UpdateTests

    <Fact>
    Public Sub Manuelle_Pruefung_ohne_Server_meldet_keine_Verbindung()
        Testumgebung.Ausfuehren(Sub()
                                    Dim frm = Testumgebung.Hauptfenster_oeffnen()
                                    frm.SearchToolStripMenuItem.PerformClick()
                                    Assert.Equal("Es besteht keine Internetverbindung.", Testumgebung.Meldungen.Last)
                                End Sub)
    End Sub

    <Theory>
    <InlineData("1.0.0.1", True)>
    <InlineData("1000", False)>
    <InlineData("neu", False)>
    Public Sub Version_neuer_in_beiden_Schreibweisen(strVersion As String, bolNeuer As Boolean)
        ' Die Programmversion ist 1.0.0.0 (bzw. 1000).
        ' Wie jedes Fenster auf dem Oberflächen-Thread: Monos WinForms verträgt keinen zweiten.
        Testumgebung.Ausfuehren(Sub()
                                    Using f As New frmAutoUpdate
                                        Assert.Equal(bolNeuer, CBool(Testumgebung.Aufrufen(f, "Version_neuer", strVersion)))
                                    End Using
                                End Sub)
    End Sub
End Class
