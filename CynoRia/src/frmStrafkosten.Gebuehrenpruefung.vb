' Checks and adjusts the fee rows of a criminal-costs invoice. It covers fees that follow another
' fee's amount, fees entered gross, VAT depending on invoice type and the input-tax option, and
' whether a newly chosen fee may join the current matter. Rows are read through PosText/PosBetrag
' up to intGebuehrenAnzahl, and each row text is mapped by Gebuehrenzeile_suchen to an index into
' objNeuGebuehren. Section directories are read from text files once per fee version and cached in
' dicAbschnitte. bolMitUStZuletzt links Umsatzsteuer_ermitteln to USt_Wirkung_pruefen, and
' rejections are signalled through bolAbbruch and message boxes.
Imports System.Text

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    ' Abschnittsverzeichnis je RVG-Version: Listenname -> Abschnitt

    ' Listenname -> Teil, Art der Liste

    Private Sub Bezugsgebuehren_abgleichen()
        ' Gebühren in Höhe einer Bezugsgebühr:
        '   Bezugsgebühr noch in der Rechnung enthalten? - dann ihren Betrag übernehmen
        '   sonst Betrag auf 0,00 € setzen - Hinweismeldung
        Dim strBezug As String, strBezug2 As String
        Dim i As Integer, intBezugAlt As Integer, intBezugNeu As Integer
        For i = 0 To intGebuehrenAnzahl - 1
            ' Each row is mapped back to its catalogue index, and only rows whose catalogue entry
            ' is a reference fee are adjusted.
            intBezugAlt = Gebuehrenzeile_suchen(PosText(i))
            If Ist_Bezugsgebuehr(intBezugAlt) Then
                ' For such entries, column 1 holds the number of the fee whose amount is followed,
                ' and that number is then searched among the current rows.
                strBezug = CStr(objNeuGebuehren(intBezugAlt, 1))
                intBezugNeu = Bezugsposition_suchen(strBezug)
                ' A negative index means the reference fee is no longer on the invoice.
                If intBezugNeu >= 0 Then
                    ' Bezugsgebühr noch da? - ihren Betrag übernehmen
                    If IsNumeric(PosBetrag(intBezugNeu)) Then
                        ' Both sides are compared as formatted strings with the same pattern, so
                        ' the row is only rewritten when its displayed amount really differs.
                        strBezug2 = Format(CDbl(PosBetrag(intBezugNeu)), "#,##0.00 €")
                        If PosBetrag(i) <> strBezug2 Then
                            PosBetrag(i) = strBezug2
                        End If
                    End If
                ElseIf PosBetrag(i) <> Format(0, "#,##0.00 €") Then
                    PosBetrag(i) = Format(0, "#,##0.00 €")
                    MsgBox("Die Gebühr '" & PosText(i) & "' entsteht in Höhe der Gebühr Nr. " & strBezug & " VV, " & _
                      "die nicht mehr in der Rechnung enthalten ist." & vbNewLine & _
                      "Ihr Betrag wurde auf 0,00 € gesetzt.",
                      vbInformation, "QuanoBex: Gebühr in Höhe einer anderen Gebühr")
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Tells the user that the fee at catalogue index i copies the amount of the fee numbered in
    ''' its column 1, so changes belong to that fee.
    ''' </summary>
    Private Sub Bezugsgebuehr_Hinweis(i As Integer)
        MsgBox("Diese Gebühr entsteht in Höhe der Gebühr Nr. " & CStr(objNeuGebuehren(i, 1)) & " VV und folgt deren Betrag." & vbNewLine & _
               "Bitte ändern Sie ggf. die Gebühr Nr. " & CStr(objNeuGebuehren(i, 1)) & " VV.",
               vbInformation, "QuanoBex: Gebühr in Höhe einer anderen Gebühr")
    End Sub

    ''' <summary>
    ''' A negative index (text not found in the catalogue) counts as not gross; otherwise column 4
    ''' must read BRUTTO.
    ''' </summary>
    Private Function Ist_Bruttogebuehr(i As Integer) As Boolean
        Return (i >= 0 AndAlso CStr(objNeuGebuehren(i, 4)) = "BRUTTO")
    End Function

    ''' <summary>
    ''' Removes VAT at the current rate and rounds via Runden; e.g. 119 at a rate of 19 gives 119 *
    ''' 100 / 119 = 100.
    ''' </summary>
    Private Function Brutto_zu_Netto(dblBrutto As Double) As Double
        Return Runden(dblBrutto * 100 / (100 + dblUmsatzsteuersatz))
    End Function

    Private Sub Bruttogebuehren_anpassen()
        ' Vorsteuerabzug geändert: alle Gebühren anpassen
        Dim i As Integer
        For i = 0 To intGebuehrenAnzahl - 1
            ' Rows flagged by Ist_Anrechnungszeile are skipped; every other row with a gross
            ' catalogue entry is overwritten with the net value of the gross amount in column 1.
            If Ist_Anrechnungszeile(i) Then
            Else
                Dim intBrutto As Integer = Gebuehrenzeile_suchen(PosText(i))
                If Ist_Bruttogebuehr(intBrutto) Then
                    PosBetrag(i) = Format(Brutto_zu_Netto(CDbl(objNeuGebuehren(intBrutto, 1))), "#,##0.00 €")
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Input tax only matters for the four listed invoice types, and only when neither bolPKH nor
    ''' bolPflichtverteidiger is set; all other types return False.
    ''' </summary>
    Friend Function Vorsteuer_massgeblich() As Boolean
        Select Case Rechnungsart_Kennung()
            Case "104ZPO", "106ZPO", "126ZPO", "464bStPOBaustein"
                Return (Not bolPKH AndAlso Not bolPflichtverteidiger)
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' VAT applies when the rate is positive, unless input tax is relevant and optVorsteuer is
    ''' checked; e.g. rate 19, type 104ZPO, no PKH and the option checked gives False.
    ''' </summary>
    Friend Function Mit_Umsatzsteuer() As Boolean
        Return (dblUmsatzsteuersatz > 0 AndAlso Not (Vorsteuer_massgeblich() AndAlso optVorsteuer.Checked))
    End Function

    Private Sub Alle_neu_rechnen()
        ' Gross rows are converted first so that Neu_Rechnen computes the active matter from
        ' current net amounts.
        Bruttogebuehren_anpassen()
        Neu_Rechnen()
        ' Die aktive Angelegenheit ist neu berechnet, die übrigen jetzt aufbereiten.
        If Angelegenheiten_Anzahl > 1 Then
            ' The active index is read once before looping over all matters and skipping that one.
            Dim intAktive As Integer = intAktiveAngelegenheit
            Try
                For i As Integer = 0 To Angelegenheiten_Anzahl - 1
                    If i <> intAktive Then
                        Angelegenheit_fuer_Ausgabe(i)
                    End If
                Next
            Finally
                ' Finally makes sure Angelegenheiten_Ausgabe_beenden runs even when preparing one
                ' of the other matters throws.
                Angelegenheiten_Ausgabe_beenden()
            End Try
        End If
    End Sub

    Private Sub USt_Wirkung_pruefen()
        ' A full recalculation only happens when the VAT decision differs from the one recorded by
        ' the last Umsatzsteuer_ermitteln call.
        If Mit_Umsatzsteuer() = bolMitUStZuletzt Then
        Else
            Alle_neu_rechnen()
        End If
    End Sub

    Public Function Umsatzsteuer_ermitteln(dblSteuerpflichtig As Double) As Double
        ' Records the decision for USt_Wirkung_pruefen before any amount is computed.
        bolMitUStZuletzt = Mit_Umsatzsteuer()
        If Not bolMitUStZuletzt Then
            Return 0
        Else
            Dim dblBrutto As Double, dblNetto As Double
            ' Bruttogebühren sind netto eingetragen; ihre Umsatzsteuer ist die Differenz zum Bruttobetrag.
            Dim i As Integer, UStNummer As Integer
            For i = 0 To intGebuehrenAnzahl - 1
                ' Offset rows are skipped; for gross rows the entered net amounts and the
                ' catalogue gross amounts are summed separately.
                If Ist_Anrechnungszeile(i) Then
                Else
                    UStNummer = Gebuehrenzeile_suchen(PosText(i))
                    If Ist_Bruttogebuehr(UStNummer) Then
                        dblNetto += CDbl(PosBetrag(i))
                        dblBrutto += CDbl(objNeuGebuehren(UStNummer, 1))
                    End If
                End If
            Next i
            ' The taxable sum minus gross rows' net amounts is taxed at the rate, and the gross
            ' rows' contained VAT is added as is. At rate 19 with a taxable 300 that includes a
            ' gross row of 100 net from 119: (300 - 100) * 0.19 + 19 = 57.
            Return (dblSteuerpflichtig - dblNetto) * dblUmsatzsteuersatz / 100 + (dblBrutto - dblNetto)
        End If
    End Function

    Private Sub Grundgebuehr_pruefen(ByRef ItemText As String)
        ' Nur eine Grundgebühr zulassen.
        If InStr(1, ItemText, "Grundgebühr") > 0 Then
            ' Grundgebühr picks are counted in intGrundgebuehrenzaehler; a second pick sets
            ' bolAbbruch and the counter is stepped back so the rejected pick is not counted.
            intGrundgebuehrenzaehler += 1
            If intGrundgebuehrenzaehler > 1 Then
                bolAbbruch = True
                MsgBox("Sie haben eine weitere Grundgebühr ausgewählt." & vbNewLine & _
                    "Dies ist unzulässig. Bitte überprüfen Sie Ihre Auswahl.", vbInformation, "QuanoBex RVG premium: Grundgebühr")
                intGrundgebuehrenzaehler -= 1
            End If
        End If
    End Sub

    Private Sub Verfahrensgebuehr_pruefen(ByRef ItemText As String)
        ' Je Angelegenheit nur eine Verfahrensgebühr (außer Nr. 4141, 5115 und 6216 VV).
        bolAbbruch = False
        Dim strNummer As String
        Dim lstRegelNeu() As String
        Select Case VV_Teil(ItemText)
            ' Parts 0 to 2 pass unchecked here, and part 3 is handed to its own routine.
            Case 0 To 2
            Case 3
                Verfahrensgebuehr_pruefen_Teil3(ItemText)
            Case Else
                If InStr(1, ItemText, "Verfahrensgebühr") <> 0 Then
                    strNummer = VV_Nummer(ItemText)
                    If strNummer <> "4141" AndAlso strNummer <> "5115" AndAlso strNummer <> "6216" Then
                        ' Rule of the new fee's list; it may be Nothing when the section or its
                        ' rule is unknown.
                        lstRegelNeu = Listenregel(Abschnitt_suchen(ItemText, intRVG))
                        For i As Integer = 0 To intGebuehrenAnzahl - 1
                            If Not Ist_Anrechnungszeile(i) Then
                                Dim strGebuehr As String = PosText(i)
                                If InStr(1, strGebuehr, "Verfahrensgebühr") <> 0 Then
                                    Dim strNummerAlt As String = VV_Nummer(strGebuehr)
                                    If strNummerAlt <> "4141" AndAlso strNummerAlt <> "5115" AndAlso strNummerAlt <> "6216" Then
                                        ' The same number already present in the matter is
                                        ' rejected whatever the list rules say.
                                        If strNummerAlt = strNummer Then
                                            bolAbbruch = True
                                            MsgBox("Die Verfahrensgebühr Nr. " & strNummer & " VV ist in dieser Angelegenheit bereits eingetragen:" & vbNewLine & _
                                                Listenname(strGebuehr) & vbNewLine & vbNewLine & _
                                                "Gehört die Gebühr zu einem weiteren Verfahren, tragen Sie sie bitte in einer neuen Angelegenheit ein (Reiter ""+"").",
                                                vbInformation, "QuanoBex RVG premium: Gebührenauswahl")
                                            Return
                                        End If
                                        Dim lstRegelAlt() As String = Listenregel(Abschnitt_suchen(strGebuehr, intRVG))
                                        ' Different numbers are still rejected when both lists'
                                        ' rules carry "V" in element 1; a missing rule on either
                                        ' side lets the pair pass.
                                        If lstRegelNeu IsNot Nothing AndAlso lstRegelAlt IsNot Nothing AndAlso lstRegelNeu(1) = "V" AndAlso lstRegelAlt(1) = "V" Then
                                            bolAbbruch = True
                                            MsgBox("Mehrere Verfahrensgebühren können in einer Angelegenheit nicht nebeneinander entstehen:" & vbNewLine & _
                                                Listenname(strGebuehr) & vbNewLine & _
                                                Listenname(ItemText) & vbNewLine & vbNewLine & _
                                                "Mit oder ohne Zuschlag: bitte nur eine der beiden Gebühren wählen. Nach einer Verweisung an ein höheres" & vbNewLine & _
                                                "Gericht ist nur dessen Verfahrensgebühr anzusetzen - ersetzen Sie die Gebühr ggf. zuerst." & vbNewLine & _
                                                "Das vorbereitende Verfahren bzw. das Verfahren vor der Verwaltungsbehörde ist eine eigene Angelegenheit (Reiter ""+"").",
                                                vbInformation, "QuanoBex RVG premium: Gebührenauswahl")
                                            Return
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
        End Select
    End Sub

    Private Function Teil2_Auswahl_zulaessig(ItemText As String) As Boolean
        ' Teil 2 VV: je Angelegenheit nur eine Gebühr; Nr. 2500 VV nur allein,
        ' neben einer Gebühr Nr. 2501 bis 2507 VV zusätzlich Nr. 2508 VV.
        Dim strNeu As String = VV_Nummer(ItemText), strNummer As String
        Dim i As Integer

        ' Bereits eingetragene Gebühren analysieren
        Dim bolTeil2 As Boolean, bolNachModernisierung As Boolean, bolEinigungsRahmen As Boolean
        ' The first pass over existing rows rejects at once on any 2500, and for part-2 rows it
        ' notes whether 2508 is present and whether any fee outside 2501 to 2507 is present.
        For i = 0 To Me.dgvGebuehren.Rows.Count - 1
            strNummer = VV_Nummer(PosText(i))
            If strNummer = "2500" Then
                MsgBox("Neben der Beratungshilfegebühr Nr. 2500 VV können keine weiteren Gebühren abgerechnet werden.", _
                    vbInformation, "QuanoBex: Gebührenauswahl")
                Return False
            End If
            If VV_Teil(PosText(i)) = 2 Then
                bolTeil2 = True
                If strNummer = "2508" Then
                    bolNachModernisierung = True
                ElseIf Not Ist_Beratungshilfe_2501_bis_2507(strNummer) Then
                    bolEinigungsRahmen = True
                End If
            End If
        Next i

        ' 2500 is only accepted into an empty grid.
        If strNeu = "2500" And dgvGebuehren.Rows.Count > 0 Then
            MsgBox("Die Beratungshilfegebühr Nr. 2500 VV kann nur allein abgerechnet werden.", _
                  vbInformation, "QuanoBex: Gebührenauswahl")
            Return False
        ElseIf VV_Teil(ItemText) <> 2 Or Not bolTeil2 Then
            Return True
        ElseIf strNeu = "2508" And Not bolNachModernisierung And Not bolEinigungsRahmen Then
            Return True
        ElseIf Ist_Beratungshilfe_2501_bis_2507(strNeu) And bolNachModernisierung And Not bolEinigungsRahmen Then
            For i = 0 To Me.dgvGebuehren.Rows.Count - 1
                If Ist_Beratungshilfe_2501_bis_2507(VV_Nummer(PosText(i))) Then
                    Exit For
                End If
            Next i
            If i >= Me.dgvGebuehren.Rows.Count Then
                Return True ' noch keine Gebühr Nr. 2501 bis 2507 VV
            End If
        End If
        ' Every other combination ends here with the message and False.
        MsgBox("Aus Teil 2 VV kann je Angelegenheit nur eine Gebühr abgerechnet werden." & vbNewLine & _
                "Ausnahme Beratungshilfe: Neben einer Gebühr Nr. 2501 bis 2507 VV ist zusätzlich die Einigungs- und Erledigungsgebühr Nr. 2508 VV möglich.", _
               vbInformation, "QuanoBex: Gebührenauswahl")
        Return False
    End Function

    Private Function Ist_Beratungshilfe_2501_bis_2507(strNummer As String) As Boolean
        ' Beratungsgebühr Teil 2 VV außer der Einigungs- und Erledigungsgebühr 2508 VV?
        Select Case strNummer
            Case "2501", "2502", "2503", "2504", "2505", "2506", "2507"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Function Abschnittsverzeichnis(intVersion As Integer) As Dictionary(Of String, clsAbschnitt)
        ' A cached directory for this version, even an empty one, is returned without reading
        ' files.
        If dicAbschnitte.ContainsKey(intVersion) Then
            Return dicAbschnitte.Item(intVersion)
        Else
            Dim dic As New Dictionary(Of String, clsAbschnitt)
            Dim objDatei As New clsGrundeinstellungen
            Try
                ' The directory file path comes from clsGrundeinstellungen by key; an empty path
                ' leaves the directory empty.
                Dim filVerzeichnis As String = objDatei("RVG_" & intVersion & "\Straf_Ordner.txt")
                If filVerzeichnis = "" Then
                Else
                    Dim Zeilen() As String = IO.File.ReadAllLines(filVerzeichnis, Encoding.Default), strZeile As String
                    Dim strTeil As String = ""
                    For Each strUmlautZeile As String In Zeilen
                        Dim strNummer As String = ""
                        strZeile = strUmlautZeile
                        ' Lines with "xx" at positions 2 to 3 start a part: the rest is the node
                        ' number, and its first character becomes strTeil for later entries. If
                        ' such a line begins with "1", it only sets the part.
                        If strZeile.Length > 3 AndAlso strZeile.Substring(1, 2) = "xx" Then
                            strNummer = strZeile.Substring(3)
                            strTeil = strNummer.Substring(0, 1)
                            If strZeile.StartsWith("1") Then
                                Continue For
                            End If
                        Else
                            ' Other entries carry the node number after a 4- or 5-character
                            ' prefix, and all remaining lines are ignored.
                            If strZeile.StartsWith("2yyy") Then
                                strNummer = strZeile.Substring(4)
                            ElseIf strZeile.StartsWith("2zzzz") OrElse strZeile.StartsWith("11111") Then
                                strNummer = strZeile.Substring(5)
                            Else
                                Continue For
                            End If
                        End If
                        Dim objAbschnitt As New clsAbschnitt
                        ' Each section takes its list key and title from the node number and the
                        ' part currently in effect.
                        objAbschnitt.Liste = Knoten_Schluessel(strNummer)
                        objAbschnitt.Titel = Knoten_Text(strNummer)
                        objAbschnitt.Teil = strTeil
                        ' The list's own text file names its fees, one per line.
                        Dim filText As String = objDatei("RVG_" & intVersion & "\" & objAbschnitt.Liste & ".txt")
                        If filText = "" Then
                        Else
                            Dim ZeilenText() As String, strText As String
                            ZeilenText = IO.File.ReadAllLines(filText, Encoding.Default)
                            For Each strUmlautText As String In ZeilenText
                                strText = strUmlautText
                                strText = Trim(strText)
                                If strText <> "" Then
                                    ' Trimmed, non-empty lines map to this section; on duplicates
                                    ' the section read first is kept.
                                    If Not dic.ContainsKey(strText) Then
                                        dic.Add(strText, objAbschnitt)
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Catch ex As Exception
                ' Any read error is logged, and the entries gathered so far are kept and cached
                ' below, so this version is not read again.
                clsErrorReport.Log2SysTemp(ex, False)
            End Try
            dicAbschnitte.Item(intVersion) = dic ' auch ein leeres Verzeichnis merken
            Return dic
        End If
    End Function

    Private Function Abschnitt_suchen(strText As String, intVersion As Integer) As clsAbschnitt
        Dim objAbschnitt As clsAbschnitt = Nothing
        ' The key is the Listenname of the fee text; without an entry the result is Nothing.
        Abschnittsverzeichnis(intVersion).TryGetValue(Listenname(strText), objAbschnitt)
        Return objAbschnitt
    End Function

    Private Shared Function Abschnitt_geprueft(a As clsAbschnitt) As Boolean
        ' Sections in parts 0, 2 and 3 are judged by list identity in Abschnitte_widersprechen
        ' rather than by list rules.
        Return (a.Teil = "0" OrElse a.Teil = "2" OrElse a.Teil = "3")
    End Function

    Private Shared Function Ist_Teil3_Terminsgebuehr(strText As String, a As clsAbschnitt) As Boolean
        Return (a.Teil = "3" AndAlso strText.Contains("Terminsgebühr"))
    End Function

    Private Shared Function Listenregel(a As clsAbschnitt) As String()
        Dim liste() As String = Nothing
        If a IsNot Nothing Then
            ' Gives Nothing for a missing section or a list without a rule in dicListenregeln;
            ' callers test for Nothing before indexing.
            dicListenregeln.TryGetValue(a.Liste, liste)
        End If
        Return liste
    End Function

    Private Function Zusatzgebuehr_allein_moeglich(strText As String) As Boolean
        Select Case VV_Nummer(strText)
            Case "4143", "4144", "4145"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Sub Stufe_erster_Rechtszug(strText As String, ByRef intVerfahren As Integer, ByRef intTermin As Integer)
        intVerfahren = 0
        intTermin = 0
        Dim intVV As Integer
        ' Numbers 4106 to 4123 form blocks of six; the first two offsets of a block set
        ' intVerfahren, the rest intTermin, both to the 1-based block. E.g. 4112 gives (6 \ 6) + 1
        ' = 2 with offset 0, so intVerfahren = 2; 4108 gives intTermin = 1. Other numbers leave
        ' both 0.
        If Integer.TryParse(VV_Nummer(strText), intVV) AndAlso intVV >= 4106 AndAlso intVV <= 4123 Then
            Dim i As Integer = (intVV - 4106) \ 6 + 1
            If (intVV - 4106) Mod 6 < 2 Then
                intVerfahren = i
            Else
                intTermin = i
            End If
        End If
    End Sub

    Private Shared Function Ist_Grundgebuehr(strText As String) As Boolean
        Return (VV_Teil(strText) >= 4 AndAlso strText.Contains("Grundgebühr"))
    End Function

    Private Function Abschnitte_widersprechen(strText1 As String, a1 As clsAbschnitt,
                                              strText2 As String, a2 As clsAbschnitt,
                                              strPKHListe As String) As String
        ' Widersprechen sich die Abschnitte zweier Gebühren, die Meldung zurückgeben, sonst "".
        ' strPKHListe: Liste der Gebühr Nr. 3335 VV; eine Terminsgebühr aus Teil 3 ist daneben zulässig.
        If a1 Is Nothing OrElse a2 Is Nothing Then
            ' An unknown section on either side means no conflict can be shown.
            Return ""
        ElseIf a1.Teil = "1" OrElse a2.Teil = "1" OrElse a1.Teil = "7" OrElse a2.Teil = "7" Then
            ' Parts 1 and 7 never conflict with anything.
            Return ""
        Else
            Dim strListe1 As String = Listenname(strText1), strListe2 As String = Listenname(strText2)
            Dim strStandard As String = strListe2 & " gehört zum Abschnitt """ & a2.Titel & """," & vbNewLine & _
                strListe1 & " zum Abschnitt """ & a1.Titel & """." & vbNewLine & _
                   "Gebühren verschiedener Abschnitte des Vergütungsverzeichnisses können nicht in derselben Angelegenheit entstehen."
            Dim liste1() As String = Listenregel(a1), liste2() As String = Listenregel(a2)
            ' If either side is in a checked part, every path returns here: two advice fees always
            ' conflict, the same list never does, and a part-3 Terminsgebühr may stand beside the
            ' list holding 3335.
            If Abschnitt_geprueft(a1) OrElse Abschnitt_geprueft(a2) Then
                If Ist_Beratungsverguetung(strText1) AndAlso Ist_Beratungsverguetung(strText2) Then
                    Return "Je Angelegenheit kann nur eine Beratungsvergütung (§ 34 RVG) abgerechnet werden;" & vbNewLine & _
                           "jede weitere Beratung ist eine eigene Angelegenheit."
                ElseIf a1.Liste = a2.Liste Then
                    Return ""
                Else
                    If strPKHListe <> "" Then
                        If (Ist_Teil3_Terminsgebuehr(strText1, a1) AndAlso a2.Liste = strPKHListe) OrElse
                           (Ist_Teil3_Terminsgebuehr(strText2, a2) AndAlso a1.Liste = strPKHListe) Then
                            Return ""
                        End If
                    End If
                    Return strStandard
                End If
            Else
                ' ohne Listenregel kein Widerspruch ableitbar
                If liste1 Is Nothing OrElse liste2 Is Nothing Then Return ""
                ' Otherwise the list rules decide: "E" in element 1 on either side conflicts, a
                ' different element 0 conflicts, and two different lists both marked "V" conflict.
                If liste1(1) = "E" OrElse liste2(1) = "E" Then ' Eine Angelegenheit
                    Return "Eine Einzeltätigkeit ist eine eigene Angelegenheit:" & vbNewLine & _
                        If(liste2(1) = "E", strListe2, strListe1) & vbNewLine & _
                       "kann nicht zusammen mit " & If(liste2(1) = "E", strListe1, strListe2) & " abgerechnet werden."
                ElseIf liste1(0) <> liste2(0) Then ' verschiedene Teile
                    Return strStandard
                ElseIf liste1(1) = "V" AndAlso liste2(1) = "V" AndAlso a1.Liste <> a2.Liste Then
                    Return strStandard
                End If
            End If
            ' Beide Gebühren im ersten Rechtszug: die Stufen der Gerichte vergleichen.
            Dim bolGV1 As Boolean = (a1.Liste = "Erster Rechtszug"), bolGV2 As Boolean = (a2.Liste = "Erster Rechtszug")
            ' Only reached from the rule branch without a conflict. Stages are compared only when
            ' both fees are in the first-instance list.
            If bolGV1 AndAlso bolGV2 Then
                Dim intGV1, intTG1, intGV2, intTG2, intMaxGV, intMaxTG As Integer
                Stufe_erster_Rechtszug(strText1, intGV1, intTG1)
                Stufe_erster_Rechtszug(strText2, intGV2, intTG2)
                intMaxGV = Math.Max(intGV1, intGV2)
                intMaxTG = Math.Max(intTG1, intTG2)
                ' A term stage above the highest procedure stage conflicts; e.g. 4106 (procedure
                ' stage 1) with 4114 (offset 8, 8 Mod 6 = 2, term stage 2) gives 1 and 2, so the
                ' message is returned.
                If intMaxGV > 0 AndAlso intMaxTG > intMaxGV Then
                    Return If(intTG1 > 0, strListe1, strListe2) & vbNewLine & _
                        "kann nicht neben " & If(intGV1 > 0, strListe1, strListe2) & " entstehen:" & vbNewLine & _
                        "Die Terminsgebühr des höheren Gerichts setzt dessen Verfahrensgebühr voraus. Nach einer Verweisung" & vbNewLine & _
                        "an das höhere Gericht ist nur noch dessen Verfahrensgebühr anzusetzen (Nr. 4112 bzw. 4118 VV) -" & vbNewLine & _
                        "ersetzen Sie die Verfahrensgebühr ggf. zuerst."
                End If
            End If
            Dim bolWA1 As Boolean = (a1.Liste = "Wiederaufnahmeverfahren")
            Dim bolWA2 As Boolean = (a2.Liste = "Wiederaufnahmeverfahren")
            If bolWA1 AndAlso bolWA2 Then
                ' 4136 bis 4139
                Dim strNummer1 As String = VV_Nummer(strText1), strNummer2 As String = VV_Nummer(strText2)
                ' Two different numbers other than 4140 conflict.
                If strNummer1 <> "4140" AndAlso strNummer2 <> "4140" AndAlso strNummer1 <> strNummer2 Then
                    Return "Im Wiederaufnahmeverfahren ist jede der Gebühren Nr. 4136 bis 4139 VV eine eigene Angelegenheit" & vbNewLine & _
                           "(" & strListe1 & " / " & strListe2 & ")."
                ElseIf strNummer1 = "4140" AndAlso strNummer2 = "4136" OrElse strNummer1 = "4136" AndAlso strNummer2 = "4140" Then
                    Return "Die Terminsgebühr Nr. 4140 VV entsteht erst im gerichtlichen Wiederaufnahmeverfahren (ab Nr. 4137 VV)," & vbNewLine & _
                           "nicht neben der Geschäftsgebühr Nr. 4136 VV."
                End If
            ElseIf bolWA1 OrElse bolWA2 Then
                ' The other fee's rule decides, and both rules are non-null here because the rule
                ' branch returned earlier when one was missing.
                Dim strWA As String = If(bolWA1, strText2, strText1)
                Dim listeWA() As String = If(bolWA1, liste2, liste1)
                If listeWA(1) = "A" Then
                    Return "Im Wiederaufnahmeverfahren entstehen weder die Grundgebühr noch die Terminsgebühr Nr. 4102 VV" & vbNewLine & _
                           "(Terminsgebühr dort: Nr. 4140 VV ab dem gerichtlichen Verfahren)."
                ElseIf listeWA(1) = "Z" AndAlso VV_Nummer(strWA) <> "4141" Then
                    Return "Im Wiederaufnahmeverfahren kann von den zusätzlichen Gebühren nur Nr. 4141 VV entstehen" & vbNewLine & _
                           "(nicht " & Listenname(strWA) & ")."
                End If
            End If
            Return "" ' kein Widerspruch festgestellt
        End If
    End Function

    Private Function Abschnittswiderspruch(lstTexte As List(Of String),
                                           strNeu As String, intVersion As Integer) As String
        ' Gebühren einer Angelegenheit paarweise auf widersprechende Abschnitte prüfen; die erste Meldung zurückgeben.

        Dim lstEinbezogen As New List(Of String)(lstTexte)
        ' A copy is used so the caller's list stays unchanged; an empty strNeu means no new fee is
        ' added.
        If strNeu <> "" Then lstEinbezogen.Add(strNeu)
        Dim lstAbschnitte As New List(Of clsAbschnitt)
        Dim strPKHListe As String = ""
        For Each strText As String In lstEinbezogen
            Dim objAbschnitt As clsAbschnitt = Abschnitt_suchen(strText, intVersion)
            lstAbschnitte.Add(objAbschnitt)
            If objAbschnitt IsNot Nothing Then
                ' strPKHListe keeps the list of the last 3335 or 3335.2 fee found, for the
                ' Terminsgebühr exception in Abschnitte_widersprechen.
                If VV_Nummer(strText) = "3335" OrElse VV_Nummer(strText) = "3335.2" Then
                    strPKHListe = objAbschnitt.Liste
                End If
            End If
        Next
        ' Mit neuer Gebühr nur diese gegen die übrigen prüfen, sonst alle Paare.
        For i As Integer = If(strNeu <> "", lstEinbezogen.Count - 1, 1) To lstEinbezogen.Count - 1
            For p As Integer = 0 To i - 1
                Dim strUmlautTitel As String = Abschnitte_widersprechen(lstEinbezogen(p), lstAbschnitte(p),
                       lstEinbezogen(i), lstAbschnitte(i), strPKHListe)
                ' The first non-empty message ends the search.
                If strUmlautTitel = "" Then
                Else
                    Return strUmlautTitel ' Widerspruch festgestellt (Abschnitt)
                End If
            Next
        Next
        Return "" ' kein Widerspruch festgestellt
    End Function
End Class
