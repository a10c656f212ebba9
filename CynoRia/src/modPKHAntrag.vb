' Builds fee applications against the state treasury from the fee calculator form: a legal-aid
' application on form HKR 168 and a court-appointed defence counsel application on form HKR 121,
' each in Word or LibreOffice. Each public entry point checks the form state, sets the shared
' flags bolLO, bolPV and bolOhneRegel, picks a template from the forms folder and gathers the cost
' lines. It then hands a fill routine to Ausgeben, which opens the document and runs that routine.
' The fill routines write into bookmarks and tick content controls by tag, and nearly every helper
' branches on these flags, so they must be set before any helper runs. For the defence counsel
' form, per-matter totals are also collected for a § 58 Abs. 3 RVG offsetting note inserted below
' the cost table.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions

Module modPKHAntrag

  ''' <summary>
  ''' Template file names looked up in the forms folder; the .dotx variants are used with Word, the
  ''' .ott variants with LibreOffice.
  ''' </summary>
  Public Const VORLAGE_HKR168 As String = "PKH-Antrag HKR 168.dotx"
  Public Const VORLAGE_HKR168_LO As String = "PKH-Antrag HKR 168.ott"
  Public Const VORLAGE_HKR121 As String = "PV-Antrag HKR 121.dotx"
  Public Const VORLAGE_HKR121_LO As String = "PV-Antrag HKR 121.ott"

  ''' <summary>
  ''' Tab stop positions in points, used only by the Word variant of the note below the cost table:
  ''' TAB_NR aligns the item number left and TAB_BETRAG aligns the amount right.
  ''' </summary>
  Private Const TAB_NR As Single = 18 'Weite Tab Nummer Kostentabelle
  Private Const TAB_BETRAG As Single = 425 'Weite Tab Betrag Kostentabelle

  ' Textbausteine: weicher Trenner für LibreOffice bzw. Word (PAR-0528)
  Private bolLO As Boolean, bolPV As Boolean, bolOhneRegel As Boolean
  ''' <summary>
  ''' Returns the postage and telecommunications label with a soft hyphen inside the long word,
  ''' choosing the character by bolLO, so it must only be called after an entry point has set that
  ''' flag.
  ''' </summary>
  Private Function POST_TELEKOM() As String
    Return "Entgelte für Post- und Telekommu" & If(bolLO, ChrW(173), ChrW(31)) & "nikationsdienstleistungen"
  End Function

  ''' <summary>
  ''' Entry point for the legal-aid application; bolVorschuss ticks the advance box and sets
  ''' bolOhneRegel, which leaves the regular-fee column and its totals empty.
  ''' </summary>
  Public Sub PKH_Antrag_erstellen(Optional ByVal bolVorschuss As Boolean = False)
    Dim f As frmStrafkosten = My.Forms.frmStrafkosten
    ' Abbruch, wenn es gar nicht angezeigt/angekreuzt wurde
    If bolPKH = False Then
      MsgBox("Der Antrag auf Festsetzung der PKH-Vergütung ist nur bei der Vergütungsart PKH/VKH möglich.", vbInformation, "QuanoBex: PKH-Antrag")
      Exit Sub
    End If
    ' Nicht anbieten, wenn noch keine Partei angegeben ist
    If Not f.Partei_vorhanden("QuanoBex: PKH-Antrag") Then Exit Sub
    ' Recalculates the form first, since the fee count and the fee agreement sum checked below are
    ' globals filled by that calculation.
    f.Neu_Rechnen()
    If intGebuehrenAnzahl = 0 Then
      MsgBox("Sie haben noch keine Gebühr eingetragen.", vbInformation, "QuanoBex: PKH-Antrag")
      Exit Sub
    End If
    If dblVerguetungsvereinbarungSumme > 0 Then
      MsgBox("Eine Vergütungsvereinbarung kann nicht gegen die Staatskasse festgesetzt werden.", vbInformation, "QuanoBex: PKH-Antrag")
      Exit Sub
    End If
    ' Auswahl der Textverarbeitung ermitteln, damit richtige Vorlage
    bolLO = (strAuswahlTextverarbeitung <> "word")
    ' The flags are set before the template lookup and before Kostenzeilen, because
    ' Positionstext_zerlegen and Spalten read bolPV and bolOhneRegel while the lines are built and
    ' written.
    bolPV = False
    bolOhneRegel = bolVorschuss
    ' Vorlage shows its own message and returns an empty string when the file is missing, so the
    ' empty check simply ends the call.
    Dim strVorlage As String = Vorlage(If(bolLO, VORLAGE_HKR168_LO, VORLAGE_HKR168), "QuanoBex: PKH-Antrag")
    If strVorlage = "" Then Exit Sub

    ' wenn Angaben fehlen, Erklärungen abfragen
    If Not f.objPKHAntrag.Erfasst Then
      ' The declaration dialog opens only when nothing has been recorded yet; cancelling it aborts
      ' the application.
      If Not f.PKH_Erklaerungen_abfragen() Then Exit Sub
    End If

    ' Only warns; the application is still produced without the applicant's name.
    Antragsteller_pruefen("QuanoBex: PKH-Antrag")
    ' Listen vorbereiten
    Dim lst As List(Of clsAntragszeile) = Kostenzeilen(f)
    ' steuerfreie Beträge ausgeben als Hinweis, dass sie im Formular HKR 168 nicht abgebildet werden (#2903)
    If dblSonstigesNichtSteuerpflichtig > 0 Then
      MsgBox("Steuerfreie sonstige Auslagen (" & Format(dblSonstigesNichtSteuerpflichtig, "#,##0.00 €") & ") sind im Formular HKR 168 nicht vorgesehen und werden nicht übernommen.", vbInformation, "QuanoBex: PKH-Antrag")
    End If

    'Antrag erstellen
    Ausgeben(strVorlage, "QuanoBex: PKH-Antrag", Sub(doc)
                                                    ' The lambda runs inside Ausgeben after the document
                                                    ' is open, so the header, boxes, declarations and
                                                    ' cost table are filled in the same order for Word
                                                    ' and LibreOffice.
                                                    Kopf_fuellen(doc, f)
                                                    If bolVorschuss Then Kaestchen(doc, "Vorschuss47")
                                                    Erklaerungen_fuellen(doc, f.objPKHAntrag)
                                                    Kostenberechnung_fuellen(doc, lst)
                                                  End Sub)
  End Sub

  ''' <summary>
  ''' Entry point for the defence counsel application; unlike the legal-aid path it does not check
  ''' the fee count beforehand, but checks after building the lines whether any non-heading line
  ''' exists.
  ''' </summary>
  Public Sub PV_Antrag_erstellen(ByVal bolVorschuss As Boolean)
    Dim f As frmStrafkosten = My.Forms.frmStrafkosten

    ' Abbruch, wenn es gar nicht angezeigt/angekreuzt wurde
    If bolPflichtverteidiger = False Then
      MsgBox("Der Antrag des Pflichtverteidigers ist nur bei der Vergütungsart Pflichtverteidiger möglich.", vbInformation, "QuanoBex: Antrag des Pflichtverteidigers")
      Exit Sub
    End If
    ' Nicht anbieten, wenn noch keine Partei angegeben ist
    If Not f.Partei_vorhanden("QuanoBex: Antrag des Pflichtverteidigers") Then Exit Sub
    If dblVerguetungsvereinbarungSumme > 0 Then
      MsgBox("Eine Vergütungsvereinbarung kann nicht gegen die Staatskasse festgesetzt werden.", vbInformation, "QuanoBex: Antrag des Pflichtverteidigers")
      Exit Sub
    End If
    ' Auswahl der Textverarbeitung ermitteln, damit richtige Vorlage
    bolLO = (strAuswahlTextverarbeitung <> "word")
    bolPV = True
    bolOhneRegel = False

    Dim strVorlage As String = Vorlage(If(bolLO, VORLAGE_HKR121_LO, VORLAGE_HKR121), "QuanoBex: Antrag des Pflichtverteidigers")
    If strVorlage = "" Then Exit Sub

    ' wenn Angaben fehlen, Erklärungen abfragen
    If Not f.objPVAntrag.Erfasst Then
      If Not f.PV_Erklaerungen_abfragen() Then Exit Sub
    End If

    Antragsteller_pruefen("QuanoBex: Antrag des Pflichtverteidigers")
    ' Listen vorbereiten
    Dim decFrei As Decimal = 0
    Dim lstAnr As New List(Of clsAnrechnung58)
    ' decFrei collects tax-free other expenses over all matters, and lstAnr receives one § 58
    ' summary per matter; both are filled as side effects of building the lines.
    Dim lst As List(Of clsAntragszeile) = PV_Kostenzeilen(f, decFrei, lstAnr)
    ' Headings are added per matter whether or not fees exist, so only a non-heading line counts
    ' as content.
    If Not lst.Exists(Function(a) Not a.Ueberschrift) Then
      MsgBox("Sie haben noch keine Gebühr eingetragen.", vbInformation, "QuanoBex: Antrag des Pflichtverteidigers")
      Exit Sub
    End If
    ' steuerfreie sonstige Auslagen sind im Formular nicht abgebildet -> Hinweis
    If decFrei > 0 Then
      MsgBox("Steuerfreie sonstige Auslagen (" & Format(decFrei, "#,##0.00 €") & ") sind im Formular HKR 121 nicht vorgesehen und werden nicht übernommen.", vbInformation, "QuanoBex: Antrag des Pflichtverteidigers")
    End If
    Dim objPVAntrag As clsPVAntrag = f.objPVAntrag

    ' Zahlungen nach § 58 den Angelegenheiten zuordnen (vorbereitendes/gerichtliches Verfahren)
    If lstAnr.Count = 1 Then
      ' With a single matter, the undivided payment total applies to it.
      lstAnr(0).Zahlungen = objPVAntrag.Zahlungen58
    ElseIf lstAnr.Count > 1 Then
      ' With several matters, the preliminary-stage payments go to the one matter flagged
      ' Vorbereitend and the court-stage payments to another; if no matter or more than one matter
      ' is flagged, index 0 takes the preliminary amount. Example: flags False, True give intV 1
      ' and intG 0; flags True, True give intV 0 and intG 1. Entries past these two receive no
      ' payments here.
      Dim decZv = objPVAntrag.Zahlungen58V, decZg = objPVAntrag.Zahlungen58G
      Dim intV = lstAnr.FindIndex(Function(a) a.Vorbereitend)
      If intV >= 0 Then
        If lstAnr.FindLastIndex(Function(a) a.Vorbereitend) <> intV Then intV = 0
      Else
        intV = 0
      End If
      Dim intG = If(intV = 0, 1, 0)

      lstAnr(intV).Zahlungen = decZv
      lstAnr(intG).Zahlungen = decZg
    End If
    ' Matters without positive payments are dropped, so the § 58 calculation only lists matters
    ' that received something.
    lstAnr.RemoveAll(Function(a) a.Zahlungen <= 0)

    'Antrag erstellen
    Ausgeben(strVorlage, "QuanoBex: Antrag des Pflichtverteidigers", Sub(doc)
                                                                        ' tbl stays Nothing unless a note is needed, which
                                                                        ' skips the insertion after the table.
                                                                        Dim tbl As Object = Nothing

                                                                        Kopf_fuellen(doc, f)
                                                                        PV_Erklaerungen_fuellen(doc, objPVAntrag, bolVorschuss)
                                                                        ' The table lookup and note are only needed when
                                                                        ' there is a payment to offset, or an advance or
                                                                        ' advisory-aid fee to report; the note is placed
                                                                        ' after Kostenberechnung_fuellen has filled the
                                                                        ' table.
                                                                        If lstAnr.Count > 0 OrElse (objPVAntrag.Vorschuesse47) > 0 OrElse (objPVAntrag.Beratungshilfe) > 0 Then
                                                                          tbl = Kostentabelle(doc)
                                                                        End If
                                                                        Kostenberechnung_fuellen(doc, lst)
                                                                        If tbl IsNot Nothing Then Nach_Kostenberechnung(doc, tbl, Anrechnung58_Text(lstAnr, objPVAntrag))
                                                                      End Sub)
  End Sub

  ' Angelegenheiten in Antragszeilen übertragen, Überschriften ab 2 Angelegenheiten.
  Private Function PV_Kostenzeilen(ByVal f As frmStrafkosten, ByRef decFrei As Decimal, ByVal lstAnr As List(Of clsAnrechnung58)) As List(Of clsAntragszeile)
    ' For each index, the form's globals such as intGebuehrenAnzahl are read after
    ' Angelegenheit_fuer_Ausgabe and Neu_Rechnen, so the per-matter values depend on that call
    ' order.
    Dim lst As New List(Of clsAntragszeile)

    ' Anzahl der Angelegenheiten
    Dim n As Integer = f.Angelegenheiten_Anzahl
    ' Finally makes sure Angelegenheiten_Ausgabe_beenden runs even if reading a matter throws.
    Try
      For gn As Integer = 0 To n - 1
        ' Bezeichnung der Angelegenheit
        Dim strAng As String = f.Angelegenheit_fuer_Ausgabe(gn)

        ' Angelegenheit berechnen
        f.Neu_Rechnen()
        ' Überschrift, wenn mehr als 1 Angelegenheit
        If n > 1 Then lst.Add(New clsAntragszeile With {.Bezeichnung = Roemisch(gn + 1) & ". " & strAng, .Ueberschrift = True})

        ' Summen der Angelegenheit für Anrechnungsberechnung bilden
        Dim an As New clsAnrechnung58 With {.Titel = If(n > 1, Roemisch(gn + 1) & ". " & strAng, "")}

        ' decFaktor carries the ratio of the chosen-counsel maximum to the last regular fee into
        ' the following increase lines. Example: a fee of 100.00 with a maximum of 150.00 sets the
        ' factor to 1.5, so a following increase line of 30.00 adds 45.00 to the maximum sum; a
        ' zero fee resets the factor to 1.
        Dim decFaktor As Decimal = 1 'Faktor bei Wahlanwaltshöchstgebühr ist am Anfang nicht vorhanden
        For i As Integer = 0 To intGebuehrenAnzahl - 1
          ' Anrechnungszeile wird übersprungen
          If f.Ist_Anrechnungszeile(i) Then Continue For
          ' Zeile übernehmen
          Dim p As New clsAntragszeile
          ' f(i) yields the position text of fee line i, which is split into the VV number and the
          ' label.
          Positionstext_zerlegen(f(i), p)
          Dim dec As Decimal
          ' If the amount text can't be parsed, Betrag49 keeps its default of zero.
          If Decimal.TryParse(f.PosBetrag(i), NumberStyles.Currency, CultureInfo.CurrentCulture, dec) Then
            p.Betrag49 = dec
          End If
          lst.Add(p)

          ' Ermittlungsgebühren außer der Grundgebühr kennzeichnen das vorbereitende Verfahren
          If f.Ist_Ermittlungsgebuehr(f(i)) AndAlso Not f(i).Contains("Grundgebühr") Then
            an.Vorbereitend = True
          End If
          ' Gebuehren and Hoechstgebuehren only collect fee lines; the expenses appended to lst
          ' afterwards never enter these sums.
          an.Gebuehren += p.Betrag49
          If Ist_Erhoehung(f(i)) Then
            'Bei Erhöhungen nach Nr. 1008 VV RVG = vorhergehenden Faktor übernehmen
            an.Hoechstgebuehren += Math.Round(p.Betrag49 * decFaktor, 2, MidpointRounding.AwayFromZero)
          Else
            ' Wahlanwaltshöchstgebühr ermitteln und Faktor merken
            Dim decRWG As Decimal = f.Wahlanwalt_Hoechstgebuehr(i, p.Betrag49)
            an.Hoechstgebuehren += decRWG
            decFaktor = If(p.Betrag49 > 0, decRWG / p.Betrag49, 1)
          End If
        Next
        ' The summary is added once per matter, before the matter's expenses are appended.
        lstAnr.Add(an)
        ' Summen bilden, damit die Auslagen berechnet sind
        f.SummeSteuerpflichtig()
        ' Auslagen anfügen
        Auslagen_anfuegen(lst, f, CDec(dbl7001_Post), CDec(dbl7001_Post))
        ' Betrag für Sonstiges (steuerfrei) sammeln (#2903)
        decFrei += CDec(dblSonstigesNichtSteuerpflichtig)
      Next
    Finally
      f.Angelegenheiten_Ausgabe_beenden()
    End Try

    Return lst
  End Function

  ' Hinweistext zur Anrechnung nach § 58 Abs. 3 RVG und zu Vorschüssen/Beratungshilfe für den Antrag des Pflichtverteidigers
  Private Function Anrechnung58_Text(ByVal lstAnr As List(Of clsAnrechnung58), ByVal p As clsPVAntrag) As List(Of Tuple(Of String, Boolean))
    ' Builds the note as lines of text plus a bold flag; Nach_Kostenberechnung turns each tuple
    ' into one paragraph, with tabs separating label and amount for the tab stops set there.
    Dim z As New List(Of Tuple(Of String, Boolean))

    ' Amounts are formatted with the current culture, so the separators follow the user's
    ' settings.
    Dim Euro As Func(Of Decimal, String) = Function(d) Format(d, "#,##0.00 €")

    ' Berechnung nach § 58 Abs. 3 RVG
    If lstAnr.Count > 0 Then Anrechnung58_Berechnung(z, lstAnr, Euro)

    ' Vorschüsse und Beratungshilfe nachrichtlich aufführen
    Dim lstV As New List(Of Tuple(Of String, Decimal)) From {
      Tuple.Create(Of String, Decimal)("Vorschüsse aus der Staatskasse (§ 47 RVG), vorbereitendes Verfahren:", p.Vorschuesse47V),
      Tuple.Create(Of String, Decimal)("Vorschüsse aus der Staatskasse (§ 47 RVG), gerichtliches Verfahren:", p.Vorschuesse47G),
      Tuple.Create(Of String, Decimal)("Gebühren für Beratungshilfe, vorbereitendes Verfahren:", p.BeratungshilfeV),
      Tuple.Create(Of String, Decimal)("Gebühren für Beratungshilfe, gerichtliches Verfahren:", p.BeratungshilfeG)
    }
    ' Zero amounts are dropped; if all four are zero, no advance block is written, and z stays
    ' empty when there is also no § 58 matter.
    lstV.RemoveAll(Function(t) t.Item2 <= 0)
    If lstV.Count > 0 Then
      ' The 'Hinweis:' prefix is used only when this block stands alone, without the § 58
      ' calculation above it.
      z.Add(Tuple.Create(Of String, Boolean)((If(lstAnr.Count > 0, "", "Hinweis: ")) & "Vorschüsse aus der Staatskasse und Beratungshilfe (nachrichtlich)", True))
      z.Add(Tuple.Create(Of String, Boolean)("Vorschüsse aus der Staatskasse (§ 47 RVG) und Gebühren für Beratungshilfe unterliegen nicht der Prüfung nach § 58 Abs. 3 RVG. Sie sind ohne Kürzungsprüfung zu berücksichtigen und oben nicht abgezogen. Erhalten habe ich:", False))
      For Each t In lstV
        z.Add(Tuple.Create(Of String, Boolean)(t.Item1 & vbTab & Euro(t.Item2), False))
      Next
    End If
    Return z
  End Function

  ' Berechnung der Anrechnung nach § 58 als Textzeilen: Item1 = Text, Item2 = fett.
  ' Euro ist die Funktion, um Geldbeträge als String auszugeben.
  Private Sub Anrechnung58_Berechnung(ByVal z As List(Of Tuple(Of String, Boolean)), ByVal lstAnr As List(Of clsAnrechnung58), ByVal Euro As Func(Of Decimal, String))
    ' Called only with at least one matter; writes an introduction, then for each matter the
    ' payments, double fees, maximum fees, the limit and the amount to offset.
    z.Add(Tuple.Create(Of String, Boolean)("Hinweis: Anrechnung von Vorschüssen und Zahlungen nach § 58 Abs. 3 RVG", True))
    z.Add(Tuple.Create(Of String, Boolean)("Die Verrechnung ist für jede gebührenrechtliche Angelegenheit gesondert vorzunehmen. Für die Kontrollgrenzen sind lediglich die Gebühren maßgebend, nicht die Auslagen. Berücksichtigt wurden die doppelten Pflichtverteidigergebühren sowie die Höchstgebühren eines Wahlanwalts. Die Berechnung ergibt sich wie folgt:", False))
    Dim dec58 As Decimal = 0
    For Each an In lstAnr
      ' Titles are only set when there is more than one matter, so a single matter gets no
      ' sub-heading.
      If an.Titel <> "" Then z.Add(Tuple.Create(Of String, Boolean)(an.Titel, True))
      z.Add(Tuple.Create(Of String, Boolean)("1." & vbTab & "Zu berücksichtigende Zahlungen/Vorschüsse:" & vbTab & Euro(an.Zahlungen), False))
      z.Add(Tuple.Create(Of String, Boolean)("2." & vbTab & "Doppelte Pflichtverteidigergebühren:" & vbTab & Euro(an.DoppelteGebuehren), False))
      z.Add(Tuple.Create(Of String, Boolean)("3." & vbTab & "Wahlanwaltshöchstgebühren:" & vbTab & Euro(an.Hoechstgebuehren), False))
      ' Grenze and Anrechnung come from clsAnrechnung58; this routine only formats them and adds
      ' up the offsets.
      z.Add(Tuple.Create(Of String, Boolean)("Soweit die Summe aus Zahlungen/Vorschüssen und den Pflichtverteidigergebühren (" & Euro(an.Zahlungen + an.Gebuehren) & ") den kleineren der Beträge zu 2 und 3 überschreitet (hier: " & Euro(an.Grenze) & "), erfolgt eine Anrechnung.", False))
      z.Add(Tuple.Create(Of String, Boolean)("Hier ist damit auf die oben beantragte Pflichtverteidigervergütung ein Betrag anzurechnen in Höhe von:" & vbTab & Euro(an.Anrechnung), False))
      dec58 += an.Anrechnung
    Next
    ' bei mehreren Angelegenheiten Gesamtbetrag ausgeben
    If lstAnr.Count > 1 Then
      ' The total line appears only for two or more matters.
      z.Add(Tuple.Create(Of String, Boolean)("Insgesamt anzurechnen:" & vbTab & Euro(dec58), True))
    End If
  End Sub

  ' Tabelle mit den Kostenzeilen ermitteln
  Private Function Kostentabelle(ByVal doc As Object) As Object
    ' Both variants rely on a bookmark named Kostenzeilen placed inside the cost table; without it
    ' the lookup throws.
    If bolLO Then Return doc.getBookmarks().getByName("Kostenzeilen").getAnchor().TextTable
    Return doc.Bookmarks("Kostenzeilen").Range.Tables(1)
  End Function

  ' Hinweistext unter der Kostentabelle einfügen
  Private Sub Nach_Kostenberechnung(ByVal doc As Object, ByVal tbl As Object, ByVal z As List(Of Tuple(Of String, Boolean)))
    ' strSchritt is passed by reference to the LibreOffice routine, so the error message can name
    ' the step that failed.
    Dim strSchritt As String = ""
    Try
      If bolLO Then
        Nach_Kostenberechnung_LO(doc, tbl, z, strSchritt)
      Else
        Nach_Kostenberechnung_Word(tbl, z)
      End If
    Catch ex As Exception
      ' A failure is reported but not rethrown, so the rest of the document stays as filled.
      MsgBox("Der Hinweis zur Anrechnung nach § 58 Abs. 3 RVG konnte nicht unter der Kostenberechnung eingefügt werden" & If(strSchritt <> "", " (Schritt: " & strSchritt & ")", "") & ":" & vbNewLine & ex.Message, vbInformation, "QuanoBex: Antrag des Pflichtverteidigers")
    End Try
  End Sub
  ' nach Kostentabelle einfügen
  Private Sub Nach_Kostenberechnung_LO(ByVal doc As Object, ByVal tbl As Object, ByVal z As List(Of Tuple(Of String, Boolean)), ByRef strSchritt As String)
    ' Textstelle gleich nach der Kostentabelle ermitteln
    strSchritt = "Tabellenname"
    ' The name is compared below to find this table among the top-level elements of the body text.
    Dim strTblName As String = tbl.getName

    strSchritt = "Absatz suchen"
    Dim txt = doc.getText()
    Dim tcSuchstart = Nothing, brk = Nothing
    ' Enumerates the top-level paragraphs and tables of the main text; the element right after the
    ' matching table gives the insertion point. If the table is the last element, nothing follows
    ' and the exception below is thrown.
    Dim enm = txt.createEnumeration
    Dim blnTabFound As Boolean
    Do While enm.hasMoreElements
      Dim el = enm.nextElement()
      If blnTabFound Then
        tcSuchstart = el.getStart()
        ' Seitenumbruch des Absatzes merken
        Try
          ' The paragraph's page break is saved because the new paragraphs are created at its
          ' start; each of them is reset to no break below, and the saved value is put back on the
          ' original paragraph afterwards. Errors while reading it are ignored.
          brk = el.BreakType
        Catch
          brk = Nothing
        End Try
        Exit Do
      End If
      blnTabFound = (el.supportsService("com.sun.star.text.TextTable") AndAlso CStr(el.getName()) = strTblName)
    Loop
    If tcSuchstart Is Nothing Then Throw New InvalidOperationException("Hinter der Tabelle '" & strTblName & "' wurde kein Absatz gefunden.")

    ' Tabstops: links und rechtsbündig
    strSchritt = "Tabulatoren"
    Dim tss As Object() = Nothing
    ' TabStop structs are requested through the automation bridge; if either can't be created, tss
    ' stays Nothing and the paragraphs keep their default tabs. Positions are in hundredths of a
    ' millimetre.
    Dim sm As Object = CreateObject("com.sun.star.ServiceManager")
    Dim ts1 As Object = sm.Bridge_GetStruct("com.sun.star.style.TabStop")
    Dim ts2 As Object = sm.Bridge_GetStruct("com.sun.star.style.TabStop")
    If ts1 IsNot Nothing AndAlso ts2 IsNot Nothing Then
      ts1.Position = 635 '6,35 mm
      ts1.Alignment = 0 '=LEFT
      ts2.Position = 14993
      ts2.Alignment = 2 '=RIGHT
      tss = {ts1, ts2}
    End If

    ' The cursor starts at the beginning of the paragraph after the table and moves forward with
    ' each inserted line.
    Dim tc = txt.createTextCursorByRange(tcSuchstart)
    For i As Integer = 0 To z.Count - 1
      ' neuer Textabsatz je Zeile
      Dim strZei As String = z(i).Item1
      strSchritt = "Text einfügen, Zeile " & (i + 1) & ", Text"
      ' Each pass inserts the text and a paragraph break (control character 0), then steps back
      ' over the break and selects the text, so the formatting applies only to this line.
      txt.insertString(tc, strZei, False)
      txt.insertControlCharacter(tc, 0, False)
      strSchritt = "Text einfügen, Zeile " & (i + 1) & ", Markieren"
      tc.goLeft(1, False) ' Absatzende überspringen
      tc.goLeft(strZei.Length, True)

      strSchritt = "Text einfügen, Zeile " & (i + 1) & ", Schrift"
      tc.CharFontName = "Arial"
      tc.CharHeight = 8.5F
      ' Weights 150 and 100 are the bold and normal font weights of the LibreOffice API.
      tc.CharWeight = If(z(i).Item2, 150.0F, 100.0F)

      strSchritt = "Text einfügen, Zeile " & (i + 1) & ", Absatz"
      ' Margins are in hundredths of a millimetre: the first line gets the largest gap to the
      ' table, later headings a smaller gap and plain lines none.
      tc.ParaTopMargin = If(i = 0, 423, If(z(i).Item2, 212, 0))
      tc.ParaBottomMargin = 106
      Try
        ' Clears any page break the new paragraph may have taken over; errors here are ignored.
        tc.BreakType = 0 'NONE
      Catch
      End Try
      If tss IsNot Nothing Then
        Try
          tc.ParaTabStops = tss
        Catch
          ' A failed tab stop assignment switches tab stops off for the remaining lines instead of
          ' failing again on each line.
          tss = Nothing
        End Try
      End If

      ' weiter
      strSchritt = "Text einfügen, Zeile " & (i + 1) & ", weiter"
      ' Collapses the selection and steps over the paragraph break, so the next line is inserted
      ' after this one and still before the original paragraph.
      tc.collapseToEnd()
      tc.goRight(1, False) ' Zeilenende überspringen
    Next

    ' Seitenumbruch des Absatzes wiederherstellen
    If brk IsNot Nothing Then
      strSchritt = "Seitenumbruch"
      Try
        ' The cursor now sits in the original paragraph after the table, so its saved page break
        ' goes back there.
        tc.BreakType = brk
      Catch
      End Try
    End If
  End Sub
  ' nach Kostentabelle einfügen
  Private Sub Nach_Kostenberechnung_Word(ByVal tbl As Object, ByVal z As List(Of Tuple(Of String, Boolean)))
    Dim tr As Object
    ' Collapsing the table range to its end gives the position directly after the table, where the
    ' note lines are inserted as one string separated by paragraph marks.
    tr = tbl.Range
    tr.Collapse(0) ' auf das Ende reduzieren
    ' Zeilen als Absätze einfügen
    tr.InsertAfter(String.Join(vbCr, z.ConvertAll(Of String)(Function(t) t.Item1)) & vbCr)
    ' Font and paragraph settings are first applied to the whole inserted range; headings are then
    ' made bold one paragraph at a time.
    With tr.Font
      .Name = "Arial"
      .Size = 8.5
      .Bold = False
    End With
    ' Absätze als Standardabsätze formatieren
    With tr.ParagraphFormat
      .PageBreakBefore = False
      .LeftIndent = 0
      .FirstLineIndent = 0
      .SpaceBefore = 0
      .SpaceAfter = 3 'Pt
      ' Tabstops einfügen und einstellen
      .TabStops.ClearAll
      .TabStops.Add(TAB_NR, 0) 'Tabstop linksbündig
      .TabStops.Add(TAB_BETRAG, 2) 'Tabstop rechtsbündig
    End With
    ' Abstand zur Tabelle
    tr.Paragraphs(1).SpaceBefore = 12

    ' Überschriften fett, mit Abstand davor
    For i As Integer = 0 To z.Count - 1
      ' Paragraph indexes are one-based, so line i of z is paragraph i + 1; the first line keeps
      ' its 12 points of space even when it is bold.
      If z(i).Item2 Then
        tr.Paragraphs(i + 1).Range.Font.Bold = True
        If i > 0 Then tr.Paragraphs(i + 1).SpaceBefore = 6
      End If
    Next
  End Sub

  ' Erklärungen Pflichtverteidiger aus Formular kopieren, ohne Kostenblock
  Private Sub PV_Erklaerungen_fuellen(ByVal doc As Object, ByVal p As clsPVAntrag, ByVal bolVorschuss As Boolean)
    ' Ticks the advance box only when the application is for an advance; the flag comes from the
    ' entry point.
    If bolVorschuss Then
      Kaestchen(doc, "Vorschuss47")
    End If
    If p.Taetigkeit.Trim <> "" Then
      Textmarke(doc, "Taetigkeit", Absaetze(p.Taetigkeit))
    End If
    If p.Haft Then
      Kaestchen(doc, "Haft")
      ' An unset date equals Nothing, so a missing start or end date simply leaves its field
      ' empty.
      If p.HaftVon <> Nothing Then Textmarke(doc, "Haft_von", Format(p.HaftVon, "dd.MM.yyyy"))
      If p.HaftBis <> Nothing Then Textmarke(doc, "Haft_bis", Format(p.HaftBis, "dd.MM.yyyy"))
    End If
    If p.Versicherung7001 Then
      Kaestchen(doc, "V7001")
    End If
    ' Each payment field ticks either its amount box or its 'none' box through Zahlung, so every
    ' pair is answered one way or the other.
    Zahlung(doc, "Z58V", p.Zahlungen58V)
    Zahlung(doc, "Z58G", p.Zahlungen58G)
    Zahlung(doc, "V47V", p.Vorschuesse47V)
    Zahlung(doc, "V47G", p.Vorschuesse47G)
    Zahlung(doc, "BHV", p.BeratungshilfeV)
    Zahlung(doc, "BHG", p.BeratungshilfeG)
    ' Vorverfahren 1 ticks the 'not' box and 2 routes the amount through Zahlung; other values
    ' leave this part untouched.
    Select Case p.Vorverfahren
      Case 1
        Kaestchen(doc, "Vor_nicht")
      Case 2
        Zahlung(doc, "Vor", p.VorverfahrenBetrag)
    End Select
    If p.Begruendung.Trim <> "" Then
      ' The leading paragraph mark starts the reason on its own line after the bookmark's
      ' position.
      Textmarke(doc, "Begruendung", vbCr & Absaetze(p.Begruendung))
    End If
  End Sub

  ' Römische Ordnungszahlen
  Private Function Roemisch(n As Integer) As String
    ' Index 0 maps to an empty string, and values outside 0 to 10 fall back to digits: Roemisch(3)
    ' gives III, Roemisch(12) gives 12.
    Dim stk As String() = {"", "I", "II", "III", "IV", "V", "VI", "VII", "VIII", "IX", "X"}
    If n < 0 OrElse n >= stk.Length Then Return n.ToString
    Return stk(n)
  End Function

  ' Zeilenumbrüche als Absatzmarken (\r) ausgeben
  Private Function Absaetze(ByVal s As String) As String
    ' CRLF is replaced before LF, so a Windows line break becomes one paragraph mark rather than
    ' two.
    Return s.Trim.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
  End Function


  ' Ordner der Formularvorlagen
  Public Function Formularordner() As String
    ' Templates are expected in the Formulare subfolder of strStrafkostenSystem.
    Return Path.Combine(strStrafkostenSystem, "Formulare")
  End Function
  ' Pfad zur Formularvorlage testen und zurückgeben, sonst Meldung und leerer String
  Private Function Vorlage(ByVal strDatei As String, ByVal strTitel As String) As String
    Dim str As String = Path.Combine(Formularordner(), strDatei)
    If File.Exists(str) Then Return str
    MsgBox("Die Vorlage für den Antrag wurde nicht gefunden:" & vbNewLine & str, vbCritical, strTitel)
    Return ""
  End Function

  ' PKH/PV: Angaben zum Antragsteller prüfen
  Private Sub Antragsteller_pruefen(ByVal strTitel As String)
    If ANT_Name.Trim = "" Then
      MsgBox("Die Angaben zum Antragsteller fehlen noch (Extras > Einstellungen, Rahmen 'Antragsteller für Kostenfestsetzungsanträge'). Der Antrag wird ohne Namen erstellt.",
             vbInformation, strTitel)
    End If
  End Sub

  ' Word oder LibreOffice öffnen, Vorlage laden und füllen
  Private Sub Ausgeben(ByVal strVorlage As String, ByVal strTitel As String, ByVal fuellen As Action(Of Object))
    ' Branches on bolLO; both paths call fuellen with the new document and report any exception,
    ' including one thrown by fuellen, in a message instead of passing it on.
    If bolLO Then
      Try
        Dim doc As Object, p As Object()
        With CreateObject("com.sun.star.ServiceManager").createInstance("com.sun.star.frame.Desktop")
          ' MakePropertyValue builds the load argument, and _blank opens the template in a new
          ' frame.
          p = {MakePropertyValue("ReadOnly", CStr(False))}
          doc = .loadComponentFromURL("file:///" & strVorlage.Replace("\", "/"), "_blank", 0, p)
        End With
        fuellen(doc)
        LO_nach_vorn(doc)
      Catch ex As Exception
        MsgBox("Beim Erstellen des Antrags in LibreOffice ist ein Fehler aufgetreten:" & vbNewLine & ex.Message & vbNewLine & vbNewLine &
               "Vorlage: " & strVorlage & vbNewLine &
               "Ist LibreOffice installiert? Sonst unter Extras > Einstellungen Word als Textverarbeitung wählen.",
               vbCritical, strTitel)
      End Try
    Else
      ' laufendes Word verwenden oder Word starten
      Try
        Try
          ' GetObject reuses a running Word instance and throws when none runs, so the catch falls
          ' through to starting a new one.
          WordApp = GetObject(, "Word.Application")
        Catch ex As Exception
          WordApp = Nothing
        End Try
        If WordApp Is Nothing Then WordApp = CreateObject("Word.Application")

        WordApp.Visible = True
        ' Documents.Add creates a new document based on the template instead of opening the
        ' template file itself.
        Dim doc As Object = WordApp.Documents.Add(Template:=strVorlage)
        fuellen(doc) 'Ausfüllen der Stammdaten und Textfelder
        ' Marking the document as unsaved makes Word ask about saving when it is closed.
        doc.Saved = False
        WordApp.WindowState = 1 ' Word normal ausgeben
        Word_nach_vorn(WordApp)
      Catch ex As Exception
        MsgBox("Beim Erstellen des Antrags ist ein Fehler aufgetreten:" & vbNewLine & ex.Message & vbNewLine & vbNewLine &
               "Vorlage: " & strVorlage, vbCritical, strTitel)
      Finally
        ' The module-wide WordApp is released after each run; Kostenzeilen_Word uses it through
        ' the selection, so it is only usable while fuellen runs inside this block.
        WordApp = Nothing
      End Try
    End If
  End Sub

  ' Kostenzeilen für den PKH-Antrag mit Betrag nach § 49 und Regelvergütung zusammenstellen
  Private Function Kostenzeilen(ByVal f As frmStrafkosten) As List(Of clsAntragszeile)
    ' Builds one line per rule line from Regelverguetung_berechnen, carrying both the § 49 amount
    ' and the regular fee.
    Dim lst As New List(Of clsAntragszeile)
    Dim vol As List(Of clsRegelzeile) = f.Regelverguetung_berechnen
    For Each vo In vol
      ' Reduction lines with nothing in either column are skipped; reductions that have an amount
      ' stay.
      If vo.Art = Regelzeilenart.Kuerzung AndAlso vo.Betrag = 0 AndAlso vo.Regelbetrag = 0 Then Continue For
      ' Kennung must hold the grid row, whose index gives the position text for the label; any
      ' other value fails the cast.
      Dim dgv As DataGridViewRow = DirectCast(vo.Kennung, DataGridViewRow)
      Dim a As New clsAntragszeile With {.Betrag49 = vo.Betrag, .Regel13 = vo.Regelbetrag}
      Positionstext_zerlegen(f(dgv.Index), a)
      ' Fee lines show their value and increase lines their partial value, each only when
      ' positive; otherwise the value column stays blank.
      If vo.Art = Regelzeilenart.Gebuehr AndAlso vo.Wert > 0 Then a.Wert = vo.Wert
      If vo.Art = Regelzeilenart.Erhoehung AndAlso vo.Teilwert > 0 Then a.Wert = vo.Teilwert

      lst.Add(a)
    Next
    ' Pauschale 7002 aus der Summe der Zeilen ohne Kürzungen berechnen
    Dim vol7002 As List(Of clsRegelzeile) = vol.FindAll(Function(z) z.Art <> Regelzeilenart.Kuerzung)
    Auslagen_anfuegen(lst, f, Pauschale7002(Summe(vol7002, False)), Pauschale7002(Summe(vol7002, True)))
    Return lst
  End Function

  ' Auslagen anfügen
  Private Sub Auslagen_anfuegen(ByVal lst As List(Of clsAntragszeile), ByVal f As frmStrafkosten, ByVal dec7002_49 As Decimal, ByVal dec7002_13 As Decimal)
    ' Each expense is added only when positive and gets the same rounded amount in both columns
    ' through Auslage.
    If dblKopiekosten > 0 Then lst.Add(Auslage("Dokumentenpauschale", "7000 Nr. 1", dblKopiekosten))
    If dblDateiversendung > 0 Then lst.Add(Auslage("Dokumentenpauschale (Dateien)", "7000 Nr. 2", dblDateiversendung))
    ' At most one postage line is added: the itemised amount when rb7001 is checked, otherwise the
    ' flat rate from the two passed amounts when rb7002 is checked; if neither is checked, nothing
    ' is added.
    If f.rb7001.Checked AndAlso dbl7001_Post > 0 Then
      lst.Add(Auslage(POST_TELEKOM(), "Einzelberechnung 7001", dbl7001_Post))
    ElseIf f.rb7002.Checked Then
      If dec7002_49 > 0 OrElse dec7002_13 > 0 Then lst.Add(New clsAntragszeile With {.Bezeichnung = POST_TELEKOM(), .VV = "Pauschale 7002", .Betrag49 = dec7002_49, .Regel13 = dec7002_13})
    End If
    If dblFahrtkostenRA > 0 Then lst.Add(Auslage("Fahrtkosten für " & f.txt7003_km.Text & " km", "7003", dblFahrtkostenRA))
    If dblAndereVerkehrsmittel > 0 Then lst.Add(Auslage("Fahrtkosten andere Verkehrsmittel", "7004", dblAndereVerkehrsmittel))
    If dblAbwesenheitsgeldSumme > 0 Then lst.Add(Auslage("Tage- und Abwesenheitsgeld", "7005", dblAbwesenheitsgeldSumme))
    If dbl7006 > 0 Then lst.Add(Auslage("Sonstige Auslagen für Geschäftsreisen", "7006", dbl7006))
    If dblVersicherungsbeitraege > 0 Then lst.Add(Auslage("Haftpflichtversicherungsbeiträge", "7007", dblVersicherungsbeitraege))
    ' Taxable other expenses are added for any non-zero amount, including negative ones, with the
    ' reason text in brackets when one is entered.
    If dblSonstigesSteuerpflichtig <> 0 Then
      Dim strBeg As String = f.txtSonstigeAuslagenSteuerpflichtigBegruendung.Text.Trim
      lst.Add(Auslage("Sonstige Auslagen" & If(strBeg <> "", " (" & strBeg & ")", ""), "", dblSonstigesSteuerpflichtig))
    End If
  End Sub
  ' Auslagezeile erstellen
  Private Function Auslage(ByVal strText As String, ByVal strVV As String, ByVal dblBetrag As Double) As clsAntragszeile
    ' The Double amount is converted to Decimal and passed through Runden before it goes into both
    ' columns.
    Dim dec As Decimal = Runden(CDec(dblBetrag))
    Return New clsAntragszeile With {.Bezeichnung = strText, .VV = strVV, .Betrag49 = dec, .Regel13 = dec}
  End Function

  ' Positionstext zerlegen
  Private Sub Positionstext_zerlegen(ByVal strText As String, ByVal a As clsAntragszeile)
    ' bei Angabe eines Satzes den Gebührennamen verwenden und den Satz anhängen
    Dim dbl As Double, dblSV As Double
    ' Only a position with a rate above zero is relabelled: the fee name replaces the full text
    ' and the rate is appended at the end.
    Dim bolSV As Boolean = (Positionstext_lesen(strText, dbl, dblSV) AndAlso dblSV > 0)
    Dim s As String = (If(bolSV, Gebuehrenname(strText), strText)).Trim
    ' Vergütungsverzeichnis-Nummer
    Dim m As Match = Regex.Match(s, "^VV ([0-9]{4}(\.[0-9])?(, ?[0-9]{4}(\.[0-9])?)*)\s+(.*)$", RegexOptions.Singleline)
    If m.Success Then
      a.VV = m.Groups(1).Value
      s = m.Groups(5).Value.Trim
    End If
    ' Gebührenrahmen im Antrag des Pflichtverteidigers entfernen
    If bolPV Then
      ' Removes a trailing fee range in brackets, e.g. 'Verfahrensgebühr (40,00 € - 290,00 €)'
      ' becomes 'Verfahrensgebühr'.
      s = Regex.Replace(s, "\s*\(\d[\d.,]* € - \d[\d.,]* €\)\s*$", "")
    End If

    ' The rate is shown with at least one decimal place in the current culture, e.g. 1.3 prints as
    ' 1,3 under German settings.
    a.Bezeichnung = s & If(bolSV, " (" & Format(dbl, "0.0###") & ")", "")
  End Sub


  ' Kopf mit Adressdaten bearbeiten
  Private Sub Kopf_fuellen(ByVal doc As Object, ByVal f As frmStrafkosten)
    ' Textmarke skips empty values and any bookmark the loaded template lacks, so one list of
    ' bookmarks serves both templates.
    Textmarke(doc, "ANT_Name", ANT_Name)
    Textmarke(doc, "ANT_Vorname", ANT_Vorname)
    Textmarke(doc, "ANT_Grad", ANT_Grad)
    Textmarke(doc, "ANT_Strasse", ZF_Strasse)
    Textmarke(doc, "ANT_Nation", ANT_Nation)
    Textmarke(doc, "ANT_PLZ", ZF_PLZ)
    Textmarke(doc, "ANT_Ort", ZF_Ort)
    Textmarke(doc, "ANT_IBAN", ZF_Iban)
    Textmarke(doc, "ANT_Kreditinstitut", ZF_Kreditinstitut)
    Textmarke(doc, "ANT_BIC", ZF_Bic)
    Textmarke(doc, "Zuordnungskennzeichen", f.txtGeschaeftszeichen.Text.Trim)
    ' Line breaks in the address become paragraph marks, as in Absaetze but without trimming.
    Textmarke(doc, "Adressat", f.Anschrift().Replace(vbCrLf, vbCr).Replace(vbLf, vbCr))
    Textmarke(doc, "Datum", Format(Date.Today, "dd.MM.yyyy"))
    Textmarke(doc, "Geschaeftsnummer", f.txtGeschaeftszeichzenEmpfaenger.Text.Trim)
    Textmarke(doc, "Partei1", f.txtPartei1.Text.Trim)
    Textmarke(doc, "Partei2", f.txtPartei2.Text.Trim)
    ' The two party fields also feed Beschuldigter and Tatvorwurf; only the bookmarks present in
    ' the loaded template receive them.
    Textmarke(doc, "Beschuldigter", f.txtPartei1.Text.Trim)
    Textmarke(doc, "Tatvorwurf", f.txtPartei2.Text.Trim)
  End Sub

  ' Erklärungen aus Formular kopieren, ohne Kostenblock
  Private Sub Erklaerungen_fuellen(ByVal doc As Object, ByVal p As clsPKHAntrag)
    ' The three payment questions are answered through Zahlung, each ticking its amount box or its
    ' 'none' box.
    Zahlung(doc, "Z58", p.Zahlungen58)
    Zahlung(doc, "V47", p.Vorschuesse47)
    Zahlung(doc, "BH", p.Beratungshilfe)
    ' Vertretung 1 ticks the not-represented box and 2 fills the opposing-fee details; other
    ' values leave both untouched.
    Select Case p.Vertretung
      Case 1
        Kaestchen(doc, "NichtVertreten")
      Case 2
        Kaestchen(doc, "Gg")
        Textmarke(doc, "Gg_Betrag", Format(p.GgBetrag, "#,##0.00"))
        ' Rate and value are not written for fee number 2302; for other numbers they are written
        ' only when positive.
        If p.GgNummer <> "2302" AndAlso p.GgSatz > 0 Then Textmarke(doc, "Gg_Satz", Format(p.GgSatz, "0.0###"))
        If p.GgNummer <> "2302" AndAlso p.GgWert > 0 Then Textmarke(doc, "Gg_Wert", Format(p.GgWert, "#,##0.00"))
        ' In case 2 the received box is always ticked, and Zahlung then ticks its amount or 'none'
        ' sub-box.
        Kaestchen(doc, "GgErh")
        Zahlung(doc, "GgErh", p.GgErhalten)
    End Select
    If p.Versicherung7001 Then
      Kaestchen(doc, "V7001")
    End If
    If p.Verzug Then
      Kaestchen(doc, "Verzug")
    End If
    If p.Begruendung.Trim <> "" Then
      Textmarke(doc, "Begruendung", vbCr & Absaetze(p.Begruendung))
    End If
  End Sub
  ''' <summary>
  ''' Answers a payment question by a tag convention: a positive amount ticks name_Betrag and writes
  ''' the amount into the bookmark of the same name; otherwise name_nicht is ticked. Example: Z58V
  ''' with 0 ticks Z58V_nicht.
  ''' </summary>
  Private Sub Zahlung(ByVal doc As Object, ByVal strName As String, ByVal decBetrag As Decimal)
    If decBetrag > 0 Then
      Kaestchen(doc, strName & "_Betrag")
      Textmarke(doc, strName & "_Betrag", Format(decBetrag, "#,##0.00"))
    Else
      Kaestchen(doc, strName & "_nicht")
    End If
  End Sub

  ' Tabelle mit Kostenzeilen ausfüllen und Summen, USt. und Brutto eintragen
  Private Sub Kostenberechnung_fuellen(ByVal doc As Object, ByVal lst As List(Of clsAntragszeile))
    ' The rows are written first; the totals below are summed from lst again, including heading
    ' rows, whose amounts stay zero.
    If bolLO Then
      Kostenzeilen_LO(doc, lst)
    Else
      Kostenzeilen_Word(doc, lst)
    End If

    ' Summen bilden
    Dim dec49 As Decimal = 0, dec13 As Decimal = 0
    For Each a In lst
      dec49 += a.Betrag49
      dec13 += a.Regel13
    Next

    Dim decUst As Decimal = CDec(dblUmsatzsteuersatz)
    ' Tax is rounded half away from zero to cents, for each column separately. Example: a sum of
    ' 100.05 at a rate of 19 gives 19.0095, rounded to 19.01.
    Dim decUst49 As Decimal = Math.Round(dec49 * decUst / 100, 2, MidpointRounding.AwayFromZero)
    Dim decUst13 As Decimal = Math.Round(dec13 * decUst / 100, 2, MidpointRounding.AwayFromZero)
    ' Umsatzsteuersatz
    Textmarke(doc, "USt_Satz", Format(decUst, "0.##") & " %")
    ' Summen eintragen
    If bolPV Then
      ' The defence form has a single amount column with its own bookmark names; the legal-aid
      ' form gets both columns through Betraege.
      Textmarke(doc, "Summe_EUR", Format(dec49, "#,##0.00"))
      Textmarke(doc, "USt_EUR", Format(decUst49, "#,##0.00"))
      Textmarke(doc, "Brutto_EUR", Format(dec49 + decUst49, "#,##0.00"))
    Else
      Betraege(doc, "Summe", dec49, dec13)
      Betraege(doc, "USt", decUst49, decUst13)
      Betraege(doc, "Brutto", dec49 + decUst49, dec13 + decUst13)
    End If

  End Sub
  ' Spaltentexte einer Kostenzeile
  Private Function Spalten(ByVal a As clsAntragszeile) As String()
    ' A heading fills only the first cell; the defence form uses label, VV number and amount; the
    ' legal-aid form adds the value before the amount and the regular fee after it, left blank
    ' when bolOhneRegel is set.
    If a.Ueberschrift Then
      Return {a.Bezeichnung}
    ElseIf bolPV Then
      Return {a.Bezeichnung, a.VV, Format(a.Betrag49, "#,##0.00")}
    Else
      Return {a.Bezeichnung, a.VV, If(a.Wert > 0, Format(a.Wert, "#,##0.00"), ""), Format(a.Betrag49, "#,##0.00"), If(bolOhneRegel, "", (Format(a.Regel13, "#,##0.00")))}
    End If
  End Function

  ' Kosten ausgeben, Word-Version. Neue Zeilen bei Bedarf unterhalb der ersten einrichten.
  Private Sub Kostenzeilen_Word(ByVal doc As Object, ByVal lst As List(Of clsAntragszeile))
    ' The bookmark sits in the first data row of the table, and its row index is where filling
    ' starts.
    Dim tbl As Object = doc.Bookmarks("Kostenzeilen").Range.Tables(1)
    Dim zei As Integer = doc.Bookmarks("Kostenzeilen").Range.Cells(1).RowIndex

    ' Neue Zeilen unterhalb der ersten Zeile einfügen
    If lst.Count > 1 Then
      ' Rows are inserted through a selection, so WordApp must still be set; one row already
      ' exists, hence Count - 1 new rows.
      tbl.Rows(zei).Select()
      WordApp.Selection.InsertRowsBelow(lst.Count - 1)
    End If

    ' Ausfüllen
    For i As Integer = 0 To lst.Count - 1
      Dim strSpalten() As String = Spalten(lst(i))
      For c As Integer = 0 To strSpalten.Length - 1
        ' Cells are addressed one-based: line i goes to row zei + i and column c + 1.
        tbl.Cell(zei + i, c + 1).Range.Text = strSpalten(c)
      Next
      ' Überschriften fett
      If lst(i).Ueberschrift Then
        tbl.Rows(zei + i).Range.Font.Bold = True
      End If
    Next
  End Sub
  ' Kosten ausgeben, LibreOffice-Version. Neue Zeilen bei Bedarf einfügen.
  Private Sub Kostenzeilen_LO(ByVal doc As Object, ByVal lst As List(Of clsAntragszeile))
    ' The row number is read from the anchor cell's name, e.g. cell B5 gives row 5.
    Dim t1 As Object = doc.getBookmarks().getByName("Kostenzeilen").getAnchor()
    Dim tbl As Object = t1.TextTable
    Dim zei As Integer = CInt(Regex.Match(CStr(t1.Cell.CellName), "[0-9]+$").Value)

    ' Rows are inserted at the zero-based index of the anchor row, one fewer than the number of
    ' lines, since the anchor row is reused.
    If lst.Count > 1 Then tbl.getRows().insertByIndex(zei - 1, lst.Count - 1)
    For i As Integer = 0 To lst.Count - 1
      Dim strSpalten() As String = Spalten(lst(i))
      For c As Integer = 0 To strSpalten.Length - 1
        ' Column letters start at A, so column c maps to ChrW(65 + c): 0 gives A and 4 gives E;
        ' together with the row number this forms names such as C7.
        Dim ce = tbl.getCellByName(ChrW(65 + c) & (zei + i).ToString)
        ce.setString(strSpalten(c))
        ' Überschriften fett
        If lst(i).Ueberschrift Then
          ' The cursor selects the whole cell text and sets the bold weight on it.
          With ce.createTextCursor()
            .gotoEnd(True)
            .CharWeight = 150.0F
          End With
        End If
      Next
    Next
  End Sub

  ' Beträge in die Felder nach § 49 und ggf. Regelvergütung eintragen
  Private Sub Betraege(ByVal doc As Object, ByVal strName As String, ByVal dec49 As Decimal, ByVal dec13 As Decimal)
    ' The § 49 amount is always written; the regular amount is skipped for advances, which leaves
    ' its bookmark empty.
    Textmarke(doc, strName & "_n49", Format(dec49, "#,##0.00"))
    If Not bolOhneRegel Then
      Textmarke(doc, strName & "_Regel", Format(dec13, "#,##0.00"))
    End If
  End Sub

  ' Textmarke mit Text füllen, sofern Text vorhanden und Textmarke in der Vorlage enthalten
  Private Sub Textmarke(ByVal doc As Object, ByVal strName As String, ByVal strText As String)
    ' Empty or Nothing text and missing bookmarks are ignored silently, so a template may lack
    ' fields. LibreOffice replaces the bookmark's text, while Word inserts the text after the
    ' bookmark range's content.
    If Not String.IsNullOrEmpty(strText) Then
      If bolLO Then
        If Not doc.getBookmarks().hasByName(strName) Then Exit Sub
        With doc.getBookmarks().getByName(strName).getAnchor
          .setString(strText)
        End With
      Else
        If Not doc.Bookmarks.Exists(strName) Then Exit Sub
        With doc.Bookmarks(strName).Range
          .InsertAfter(strText)
        End With
      End If
    End If
  End Sub
  ' Kontrollkästchen mit dem Tag ankreuzen
  Private Sub Kaestchen(ByVal doc As Object, ByVal strTag As String)
    If bolLO Then
      ' Every content control in the document is compared with the tag, so all controls sharing a
      ' tag are ticked.
      Dim ccs As Object = doc.getContentControls
      For i As Integer = 0 To ccs.getCount - 1
        Dim cc As Object = ccs.getByIndex(i)
        If CStr(cc.Tag) = strTag Then
          cc.Checked = True
          ' angezeigtes Zeichen in den Text übernehmen
          With cc.createTextCursor()
            .gotoStart(False)
            .gotoEnd(True)
            .setString(CStr(cc.CheckedState))
          End With
        End If
      Next
    Else
      ' Word selects the controls by tag directly; if none match, the document is left unchanged.
      For Each cc In doc.SelectContentControlsByTag(strTag)
        cc.Checked = True
      Next
    End If

  End Sub

  ' eine Zeile der Kostentabelle nur für Antrag
  Private Class clsAntragszeile
    ''' <summary>
    ''' One row of the cost table: the amounts default to zero, so heading rows add nothing to the
    ''' totals, and Wert is only shown when positive.
    ''' </summary>
    Public Bezeichnung As String = ""
    Public VV As String = ""
    Public Wert, Betrag49, Regel13 As Decimal
    Public Ueberschrift As Boolean
  End Class
End Module
