Public Class frmLizenz

    Private Sub btnGenerieren_Click(sender As System.Object, e As System.EventArgs) Handles btnGenerieren.Click
        ' Generieren eines Lizenzschlüssel (Base-Key) auf Basis von Produkt, Lizenznehmer und Hersteller.
        ' Alle drei Angaben müssen gemacht sein, ansonsten wird der Lizenzschlüssel auf Null gesetzt.

        Dim strZeichenkette As String
        Dim intSchluessel As Integer = 0
        Dim intSchluesselNeu As Integer
        Dim intLaenge As Integer
        Dim intMultiplikator As Integer
        Dim intPosition As Integer
        Dim intZeichenAsc As Integer

        If tbHersteller.Text <> "" And tbProdukt.Text <> "" And tbLizenznehmer.Text <> "" Then
            ' Bestimmen der Zeichenkette aus Lizenznehmer, Produkt und Hersteller
            strZeichenkette = tbLizenznehmer.Text + tbProdukt.Text + tbHersteller.Text
            intLaenge = strZeichenkette.Length

            ' Bestimmen des Multiplikators in Abhaengigkeit der Zeichenkette.
            intMultiplikator = Math.Floor(intLaenge * (intLaenge + 1) / 2)
            intMultiplikator = Math.Floor(4210752.249019608 / intMultiplikator)

            ' Gemaess des Algorithmus wird fuer jede Zeichenposition von links nach
            ' rechts der Wert multipliziert. Dazu erster Multiplikator fortlaufend bis zum Ende der
            ' Zeichenkette um 1 erhöht.
            For intPosition = 0 To (intLaenge - 1)
                intZeichenAsc = Asc(strZeichenkette.Substring(intPosition))
                intSchluessel = intSchluessel + (intMultiplikator * (intPosition + 1) * intZeichenAsc)
            Next

            ' Bit 0 und 4 tauschen.
            intSchluesselNeu = BitsTauschen(intSchluessel, 0, 4)
            ' Bit 5 und 13 tauschen.
            intSchluessel = BitsTauschen(intSchluesselNeu, 5, 13)

            ' Schluessel in Textbox anzeigen
            tbLizenzschlüssel.Text = CStr(intSchluessel)
            tbZwischenablage.Text = "Lizenznehmer: " + tbLizenznehmer.Text + Chr(13) + Chr(10) +
                                    "Lizenzschlüssel: " + tbLizenzschlüssel.Text
            Clipboard.SetText(tbZwischenablage.Text)
        Else
            tbLizenzschlüssel.Text = "0"
            Exit Sub

        End If

    End Sub

    Private Function BitsTauschen(ByVal intSchluesselAlt As Integer, ByVal intBitNr1 As Integer, ByVal intBitNr2 As Integer) As Integer
        ' Aufteilen der uebergebenen binaeren Zahl nach den entsprechenden Potenzen 2^intBitNr1 und 2^intBitNr2.
        ' Austausch der beiden Bits in der Variable intSchluesselNeu.

        Dim intWertBit_1 As Integer = 1 << intBitNr1
        Dim intWertBit_2 As Integer = 1 << intBitNr2
        Dim intSchluesselNeu As Integer

        ' Null setzen der zu tauschenden Stellen.
        intSchluesselNeu = intSchluesselAlt And (Not (intWertBit_1 Or intWertBit_2))

        ' Gesetzte Stellen jeweils an die andere Position uebertragen.
        If (intSchluesselAlt And intWertBit_1) <> 0 Then
            intSchluesselNeu = (intSchluesselNeu Or intWertBit_2)
        End If

        If (intSchluesselAlt And intWertBit_2) <> 0 Then
            intSchluesselNeu = (intSchluesselNeu Or intWertBit_1)
        End If

        BitsTauschen = intSchluesselNeu

    End Function


End Class
