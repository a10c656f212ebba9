' Holds part of a fee-invoice form: it looks up a chosen fee in the loaded fee table and writes it
' to the invoice, manages one shared object value for value-based fees, and fits toolbar contents
' to the available width. Gebuehr_suchen routes each table row by its number column to the rate,
' value-dialog or fixed-amount paths. The shared value is parsed in Gemeinsamer_Wert_uebernehmen,
' stored through Gemeinsamer_Wert_setzen, and pushed into existing positions only when both old
' and new values are non-zero. USt_anzeigen and the Wert label change item texts, and
' Band_anpassen then shrinks the band step by step until Band_Breite fits.
Option Explicit On

Imports System.Drawing.Printing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar

Partial Public Class frmStrafkosten
    ''' <summary>
    ''' Finds the table row whose first column equals ItemText exactly and adds the matching fee.
    ''' Special kinds are checked first, in this order: Bezugsgebuehr, Freibetrag, then rate fees
    ''' whose VV_Teil is 1 to 3. Only after that does column 4 pick a value-dialog case or the
    ''' fixed-amount path.
    ''' </summary>
    Private Sub Gebuehr_suchen(ItemText As String)
        ' Any runtime error jumps to Fehler_Sub, which shows Err.Description and ends the sub
        ' without adding a fee.
        On Error GoTo Fehler_Sub
        Dim intZeile As Integer
        Dim strGebName As String
        Dim dblGebuehr As Double
        Dim dblErsatz As Double
        Dim dblNummer As Double
        Dim dblMwSt As Double
        Dim strMwStSatz As Object

        ' The For Each only repeats the body. The row index intZeile drives every lookup, and the
        ' search ends at Gebuehr_nicht_gefunden once intZeile passes UBound of the first
        ' dimension.
        For Each datENtry As Object In objNeuGebuehren
            If String.Equals(ItemText, CStr(objNeuGebuehren(intZeile, 0))) = True Then
                If Ist_Bezugsgebuehr(intZeile) Then
                    Bezugsgebuehr_auswaehlen(intZeile, ItemText)
                    Exit Sub
                End If

                If Ist_Freibetrag(intZeile) Then
                    Freibetrag_auswaehlen(intZeile, ItemText)
                    Exit Sub
                End If

                Dim VV As Integer

                If IsNumeric(objNeuGebuehren(intZeile, 4)) Then
                    VV = VV_Teil(ItemText)
                    If VV >= 1 And VV <= 3 Then
                        'Verfahrensgebühr
                        Satzgebuehr_auswaehlen(intZeile, ItemText)
                        Exit Sub
                    End If
                End If

                Select Case objNeuGebuehren(intZeile, 4)
                    Case "4142" 'Terminsgebühr Hauptverhandlung
                        ' intGebuehrennummer is set only while the value dialog is open and reset
                        ' to 0 afterwards. The code then reads dblWert, so the dialog leaves its
                        ' result in that shared field.
                        dblGebuehrensatz = objNeuGebuehren(intZeile, 1)
                        intGebuehrennummer = 4142
                        frmWert.ShowDialog(Me)
                        intGebuehrennummer = 0

                        '-1 zurückgegeben?
                        If dblWert = -1 Then
                            Exit Sub
                        ElseIf dblWert = 0 Then
                            MsgBox("Sie haben keinen Wert angegeben. Die Gebühr wird nicht eingetragen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Abbruch bei Wertgebühr")
                            bolAbbruch = True
                            Exit Sub
                        ElseIf dblWert > 0 And dblWert < 30 Then
                            dblWert = 0
                            MsgBox("Der Gegenstandswert liegt unter 30,00 €. Eine Gebühr kanndaher nicht angesetzt werden - siehe Nr. 4142 Abs. 2 VV.", MsgBoxStyle.Information, "QuanoBex RVG premium: Abbruch bei Wertgebühr")
                            Exit Sub
                        Else
                            ' Gebuehr_ermitteln is called with 4 as its third argument here, and
                            ' its result is read from dblWertGebuehr. That same amount is passed
                            ' as the first three arguments of Gebuehr_schreiben, with count 1 and
                            ' -1 as the last argument.
                            Gebuehr_ermitteln(dblWert, dblGebuehrensatz, 4, False)
                            dblNummer = objNeuGebuehren(intZeile, 4)
                            Gebuehr_schreiben(dblWertGebuehr, dblWertGebuehr, dblWertGebuehr, dblNummer, ItemText, 1, -1)
                            Exit Sub
                        End If

                    Case "5116" 'Besuchsgebühr
                        dblGebuehrensatz = objNeuGebuehren(intZeile, 1)
                        intGebuehrennummer = 5116
                        frmWert.ShowDialog(Me)
                        intGebuehrennummer = 0

                        '-1 zurückgegeben?
                        If dblWert = -1 Then
                            Exit Sub
                        ElseIf dblWert = 0 Then
                            MsgBox("Sie haben keinen Wert angegeben. Die Gebühr wird nicht eingetragen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Abbruch bei Wertgebühr")
                            bolAbbruch = True
                            Exit Sub
                        ElseIf dblWert < 30 Then
                            dblWert = 0
                            MsgBox("Der Gegenstandswert liegt unter 30,00 €. Eine Gebühr kanndaher nicht angesetzt werden - siehe Nr. 5116 Abs. 2 VV.", MsgBoxStyle.Information, "QuanoBex RVG premium: Abbruch bei Wertgebühr")
                            Exit Sub
                        Else
                            Gebuehr_ermitteln(dblWert, dblGebuehrensatz, 4, False)
                            dblNummer = objNeuGebuehren(intZeile, 4)
                            Gebuehr_schreiben(dblWertGebuehr, dblWertGebuehr, dblWertGebuehr, dblNummer, ItemText, 1, -1)
                            Exit Sub
                        End If

                    ' Cases 4143, 4144 and 4145 follow the same dialog flow but have no lower
                    ' limit of 30, so any positive value is charged.
                    Case "4143" 'Termingebühr weitere Hauptverhandlung
                        dblGebuehrensatz = objNeuGebuehren(intZeile, 1)
                        intGebuehrennummer = objNeuGebuehren(intZeile, 4)
                        frmWert.ShowDialog(Me)
                        intGebuehrennummer = 0

                        '-1 zurückgegeben?
                        If dblWert = -1 Then
                            Exit Sub
                        ElseIf dblWert = 0 Then
                            MsgBox("Sie haben keinen Wert angegeben. Die Gebühr wird nicht eingetragen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Abbruch bei Wertgebühr")
                            bolAbbruch = True
                            Exit Sub
                        Else
                            Gebuehr_ermitteln(dblWert, dblGebuehrensatz, 4, False)
                            dblNummer = objNeuGebuehren(intZeile, 4)
                            Gebuehr_schreiben(dblWertGebuehr, dblWertGebuehr, dblWertGebuehr, dblNummer, ItemText, 1, -1)
                            Exit Sub
                        End If

                    Case "4144" 'Terminsgebühr kommissarische Vernehmung
                        dblGebuehrensatz = objNeuGebuehren(intZeile, 1)
                        intGebuehrennummer = objNeuGebuehren(intZeile, 4)
                        frmWert.ShowDialog(Me)
                        intGebuehrennummer = 0

                        '-1 zurückgegeben?
                        If dblWert = -1 Then
                            Exit Sub
                        ElseIf dblWert = 0 Then
                            MsgBox("Sie haben keinen Wert angegeben. Die Gebühr wird nicht eingetragen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Abbruch bei Wertgebühr")
                            bolAbbruch = True
                            Exit Sub
                        Else
                            Gebuehr_ermitteln(dblWert, dblGebuehrensatz, 4, False)
                            dblNummer = objNeuGebuehren(intZeile, 4)
                            Gebuehr_schreiben(dblWertGebuehr, dblWertGebuehr, dblWertGebuehr, dblNummer, ItemText, 1, -1)
                            Exit Sub
                        End If

                    Case "4145" 'Terminsgebühr bei Augenscheinseinnahme
                        dblGebuehrensatz = objNeuGebuehren(intZeile, 1)
                        intGebuehrennummer = objNeuGebuehren(intZeile, 4)
                        frmWert.ShowDialog(Me)
                        intGebuehrennummer = 0

                        '-1 zurückgegeben?
                        If dblWert = -1 Then
                            Exit Sub
                        ElseIf dblWert = 0 Then
                            MsgBox("Sie haben keinen Wert angegeben. Die Gebühr wird nicht eingetragen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Abbruch bei Wertgebühr")
                            bolAbbruch = True
                            Exit Sub
                        Else
                            Gebuehr_ermitteln(dblWert, dblGebuehrensatz, 4, False)
                            dblNummer = objNeuGebuehren(intZeile, 4)
                            Gebuehr_schreiben(dblWertGebuehr, dblWertGebuehr, dblWertGebuehr, dblNummer, ItemText, 1, -1)
                            Exit Sub
                        End If

                    Case "1000" 'Einigungsgebühr
                        dblGebuehrensatz = objNeuGebuehren(intZeile, 1)
                        intGebuehrennummer = objNeuGebuehren(intZeile, 4)
                        frmWert.ShowDialog(Me)
                        intGebuehrennummer = 0

                        '-1 zurückgegeben?
                        If dblWert = -1 Then
                            Exit Sub
                        ElseIf dblWert = 0 Then
                            MsgBox("Sie haben keinen Wert angegeben. Die Gebühr wird nicht eingetragen.", MsgBoxStyle.Information, "QuanoBex RVG premium: Abbruch bei Wertgebühr")
                            bolAbbruch = True
                            Exit Sub
                        Else
                            ' Unlike the other value cases, the Einigungsgebühr passes
                            ' VV_Teil(ItemText) rather than 4 to Gebuehr_ermitteln.
                            Gebuehr_ermitteln(dblWert, dblGebuehrensatz, VV_Teil(ItemText), False)
                            dblNummer = objNeuGebuehren(intZeile, 4)
                            Gebuehr_schreiben(dblWertGebuehr, dblWertGebuehr, dblWertGebuehr, dblNummer, ItemText, 1, -1)
                            Exit Sub
                        End If

                    Case Else
                        ' Fixed-amount path. Columns 1 to 3 hold the fee, the substitute amount
                        ' and the VAT amount, and the text "NULL" marks a missing entry.
                        strGebName = objNeuGebuehren(intZeile, 0)

                        If objNeuGebuehren(intZeile, 1) <> "NULL" Then
                            dblGebuehr = objNeuGebuehren(intZeile, 1)
                        Else
                            ' A "NULL" fee stops the process only outside court-appointed mode.
                            ' Names containing 4141, 5115 or 6216 point the user to the procedure
                            ' fee first, and all other names get the court-appointed-only notice.
                            ' In court-appointed mode, processing continues with dblGebuehr at 0.
                            If bolPflichtverteidiger = False Then
                                If InStr(1, ItemText, "4141") > 0 Or InStr(1, ItemText, "5115") > 0 _
                                          Or InStr(1, ItemText, "6216") > 0 Then
                                    MsgBox("Bitte wählen Sie zunächst die entsprechende Verfahrensgebühr aus" & vbNewLine _
                                           & "und anschließend erneut die Erledigungsgebühr.",
                                           MsgBoxStyle.Information, "QuanoBex RVG premium: Erledigungsgebühr")
                                    Exit Sub
                                Else
                                    MsgBox("Diese Gebühr ist nur für den Pflichtverteidiger zulässig." & vbNewLine _
                                           & "Bitte ändern Sie ggf. zunächst diese Voreinstellung.",
                                           MsgBoxStyle.Information, "QuanoBex RVG premium: Pflichtverteidiger")
                                    Exit Sub
                                End If
                            End If
                        End If

                        If objNeuGebuehren(intZeile, 2) <> "NULL" Then
                            dblErsatz = objNeuGebuehren(intZeile, 2)
                        End If

                        ' A non-numeric VAT column counts as 0, and a non-numeric number column
                        ' leaves dblNummer at 0.
                        If IsNumeric(objNeuGebuehren(intZeile, 3)) Then
                            dblMwSt = objNeuGebuehren(intZeile, 3)
                        Else
                            dblMwSt = 0
                        End If

                        strMwStSatz = objNeuGebuehren(intZeile, 4)

                        If IsNumeric(strMwStSatz) Then
                            dblNummer = CDbl(strMwStSatz)
                        End If

                        ' Rows flagged as gross have all three amounts converted to net before
                        ' writing, so Gebuehr_schreiben always receives net values.
                        If Ist_Bruttogebuehr(intZeile) Then
                            dblGebuehr = Brutto_zu_Netto(dblGebuehr)
                            dblErsatz = Brutto_zu_Netto(dblErsatz)
                            dblMwSt = Brutto_zu_Netto(dblMwSt)
                        End If

                        ' The last argument comes from Rahmen_Vorschlag for this row, using the
                        ' fee and substitute amounts already converted.
                        Gebuehr_schreiben(dblErsatz, dblGebuehr, dblMwSt, dblNummer, strGebName, 1, Rahmen_Vorschlag(intZeile, dblGebuehr, dblErsatz))
                        Exit Sub
                End Select
            End If

            intZeile = intZeile + 1
            If intZeile > UBound(objNeuGebuehren) Then
                GoTo Gebuehr_nicht_gefunden
            End If
        Next

' Reached when the index passes the last row, or when the For Each ends without a name match.
Gebuehr_nicht_gefunden:
        MsgBox("Für die Gebühr '" & ItemText & "' sind in der Datei 'gebuehren.txt' keine Beträge hinterlegt." & vbNewLine _
               & "Die Gebühr kann deshalb nicht übernommen werden.", MsgBoxStyle.Information, "QuanoBex: Gebühr suchen")
        Exit Sub

Fehler_Sub:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbNewLine & Err.Description, MsgBoxStyle.Critical, "QuanoBex: Fehlermeldung Gebühr suchen")
    End Sub

    ''' <summary>
    ''' Stores the value rounded to cents and shows it formatted with the current culture's
    ''' separators, so 1234.567 becomes 1234.57. A value of zero or less leaves the box empty.
    ''' </summary>
    Private Sub Gemeinsamer_Wert_setzen(dblWertNeu As Double)
        dblGemeinsamerWert = Math.Round(dblWertNeu, 2)
        tstxtGemeinsamerWert.Text = If(dblGemeinsamerWert > 0, Format(dblGemeinsamerWert, "#,##0.00"), "")
    End Sub

    ''' <summary>
    ''' Climbs from the given node to its root and enables the shared-value controls only when the
    ''' trimmed root text starts with "0 ", "1 ", "2 " or "3 ". For example, "3 …" enables them,
    ''' while "10 …" gives "10" and disables them. With no node, everything is disabled.
    ''' </summary>
    Private Sub Gemeinsamer_Wert_Schalter_aktualisieren(Node As TreeNode)
        Dim bolGemeinsamerWert = False
        If Node IsNot Nothing Then
            Do While Node.Parent IsNot Nothing : Node = Node.Parent : Loop
            Select Case Microsoft.VisualBasic.Left(Trim(Node.Text), 2)
                Case "0 ", "1 ", "2 ", "3 "
                    bolGemeinsamerWert = True
            End Select
        End If

        tslblGemeinsamerWert.Enabled = bolGemeinsamerWert
        tstxtGemeinsamerWert.Enabled = bolGemeinsamerWert
        tslblGemeinsamerWertEuro.Enabled = bolGemeinsamerWert
        ' Invalidate repaints the strip so the new enabled states show at once.
        tsGemeinsamerWert.Invalidate()
    End Sub

    ''' <summary>
    ''' A rate for this invoice that differs from the settings default gets the pattern colour and
    ''' marks the USt field as different in the renderer. Otherwise the accent colour is used and
    ''' the marker is cleared.
    ''' </summary>
    Friend Sub USt_anzeigen()
        Dim bolAbweichend = UStWahl <> strUStVorgabe
        USt_Text_setzen(True)
        ToolStripButtonUSteuersatz.ToolTipText = "Umsatzsteuer dieser Rechnung: " & Listentext(UStWahl) & vbCrLf _
            & "Vorgabe für neue Rechnungen (Einstellungen): " & Listentext(strUStVorgabe)
        ToolStripButtonUSteuersatz.ForeColor = If(bolAbweichend, Farbe.Muster, Farbe.Akzent)
        clsDesignRenderer.FeldAbweichend = If(bolAbweichend, "Feld:USt", "")
        ' Band_anpassen changes texts that were just set, so it runs only once the USt label
        ' exists.
        If tslblUSt IsNot Nothing Then
            Band_anpassen()
        End If
    End Sub

    Private Sub USt_Text_setzen(bolMitZusatz As Boolean)
        ToolStripButtonUSteuersatz.Text = Format(dblUmsatzsteuersatz, "0.##") & " %" & If(bolMitZusatz AndAlso UStWahl <> strUStVorgabe, " (nur diese Rechnung)", "")
    End Sub

    ''' <summary>
    ''' A new default is applied to the current invoice only while it is still unused: no file, at
    ''' most one matter, no fees, no fee-agreement sum and no advance payments. Otherwise the
    ''' invoice keeps its rate, and USt_anzeigen then shows it as different from the default.
    ''' </summary>
    Friend Sub USt_Vorgabe_setzen(strNeu As String)
        Dim bolUStGeaendert = strNeu <> strUStVorgabe
        strUStVorgabe = strNeu
        If bolUStGeaendert AndAlso strAktuelleDatei = "" AndAlso Angelegenheiten_Anzahl <= 1 _
               AndAlso intGebuehrenAnzahl = 0 AndAlso dblVerguetungsvereinbarungSumme = 0 _
               AndAlso lvVorschuss.Items.Count = 0 Then
            ' bisher unbenutzte Rechnung komplett neu aufsetzen
            UStWahl = strNeu
            Neu_Rechnen()
        End If
        USt_anzeigen()
    End Sub

    ''' <summary>
    ''' Sizes the label by hand, because AutoSize would size it to the two-line text. Width is the
    ''' larger of the heading width and the hint width, the hint measured in Segoe UI 9. Image width
    ''' plus Px(8), the padding and Px(4) are added, and the height is the strip height minus Px(6).
    ''' </summary>
    Private Sub Wertbeschriftung_setzen(bolMitHinweis As Boolean)
        tslblGemeinsamerWert.Text = "Gemeinsamer Wert" & If(bolMitHinweis, vbLf & "gilt für alle Wertgebühren dieser Angelegenheit", "")
        Dim flags As TextFormatFlags = TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine
        Dim intTextbreite = TextRenderer.MeasureText("Gemeinsamer Wert", tslblGemeinsamerWert.Font, Size.Empty, flags).Width
        If bolMitHinweis Then
            Using fntHinweis As New Font("Segoe UI", 9)
                intTextbreite = Math.Max(intTextbreite, TextRenderer.MeasureText(WERT_HINWEIS, fntHinweis, Size.Empty, flags).Width)
            End Using
        End If
        Dim intBild = If(tslblGemeinsamerWert.Image IsNot Nothing, tslblGemeinsamerWert.Image.Width + Px(8), 0)
        tslblGemeinsamerWert.AutoSize = False
        tslblGemeinsamerWert.Size = New Size(intBild + intTextbreite + tslblGemeinsamerWert.Padding.Horizontal + Px(4), tsGemeinsamerWert.Height - Px(6))
    End Sub

    ''' <summary>
    ''' Sums the strip's visible width. Hosted controls and fixed-size items count with their
    ''' current Width, auto-sized items with their preferred width, and each item also adds its
    ''' horizontal margins.
    ''' </summary>
    Private Function Band_Breite() As Integer
        Band_Breite = 0
        For Each elem As ToolStripItem In tsGemeinsamerWert.Items
            If elem.Available Then
                Dim intBreite = If(TypeOf elem Is ToolStripControlHost OrElse Not elem.AutoSize, elem.Width, elem.GetPreferredSize(Size.Empty).Width)
                Band_Breite += intBreite + elem.Margin.Horizontal
            End If
        Next
    End Function

    ''' <summary>
    ''' bolBandAnpassung keeps a nested call from restarting the loop while items change. Finally
    ''' clears the flag even after an error.
    ''' </summary>
    Private Sub Band_anpassen()
        If bolBandAnpassung OrElse tslblUSt Is Nothing Then Exit Sub
        bolBandAnpassung = True
        Try
            ' Each pass removes one more thing. Step 0 is the full layout. Step 1 hides the
            ' placeholder and widens the RVG margin. Step 2 hides the USt label. Step 3 drops the
            ' hint line. Step 4 drops the "(nur diese Rechnung)" suffix. The first step that fits
            ' is kept, and step 4 stays even if it still overflows.
            For i = 0 To 4
                USt_Text_setzen(i < 4)
                ToolStrip_Platzhalter.Available = i < 1
                tslblUSt.Available = i < 2
                ToolStripButtonRVG.Margin = New Padding(If(ToolStrip_Platzhalter.Available, Px(2), Px(24)), 0, Px(12), 0)
                ToolStripButtonUSteuersatz.Margin = New Padding(If(tslblUSt.Available, Px(2), Px(18)), 0, Px(14), 0)
                Wertbeschriftung_setzen(i < 3)
                If Band_Breite() <= tsGemeinsamerWert.DisplayRectangle.Width Then Exit For
            Next
        Finally
            bolBandAnpassung = False
        End Try
        tsGemeinsamerWert.Invalidate()
    End Sub

    ''' <summary>
    ''' Runs only after the design is applied. The button list is built once, in the fixed name
    ''' order, and names not found on the strip are skipped.
    ''' </summary>
    Private Sub Hauptleiste_anpassen()
        If bolHauptleisteAnpassung OrElse Not bolDesignAngewendet Then Exit Sub
        bolHauptleisteAnpassung = True
        Try
            If lstHauptleisteTexte.Count = 0 Then
                Dim vntNamen() = {"tsBriefkopfBearbeiten", "ToolStripDropDownButtonVorlageAender",
                            "ToolStripButtonERechnungen", "ToolStripButtonZeiterfassung", "ToolStripDropDownMuster",
                            "ToolStripButtonNeu", "ToolStripButtonOeffnen", "ToolStripButtonSpeichern",
                            "ToolStripButtonRechnung"}
                For Each strName In vntNamen
                    Dim vntSuche = ToolStripMain.Items.Find(strName, False)
                    ' A non-zero Length counts as True. An empty tooltip receives the button text
                    ' without the & mnemonic, so buttons reduced to an icon still show their name.
                    If vntSuche.Length Then
                        Dim Element = vntSuche(0)
                        If Element.ToolTipText = "" Then Element.ToolTipText = Element.Text.Replace("&", "") 'bisher leer sichern
                        lstHauptleisteTexte.Add(Element)
                    End If
                Next
            End If
            ' All buttons first go back to image and text. Then they switch to image only one by
            ' one, in list order, until the strip fits, so a small overflow removes only the first
            ' button's text.
            For Each elem In lstHauptleisteTexte : elem.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText : Next
            For Each elem In lstHauptleisteTexte
                If Leiste_Breite(ToolStripMain) <= ToolStripMain.DisplayRectangle.Width Then Exit For
                elem.DisplayStyle = ToolStripItemDisplayStyle.Image
            Next
        Finally
            bolHauptleisteAnpassung = False
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as Band_Breite, but for any strip that is passed in.
    ''' </summary>
    Private Function Leiste_Breite(ts As ToolStrip) As Integer
        Leiste_Breite = 0
        For Each elem As ToolStripItem In ts.Items
            If elem.Available Then
                Dim intBreite = If(TypeOf elem Is ToolStripControlHost OrElse Not elem.AutoSize, elem.Width, elem.GetPreferredSize(Size.Empty).Width)
                Leiste_Breite += intBreite + elem.Margin.Horizontal
            End If
        Next
    End Function

    Private Sub tstxtGemeinsamerWert_KeyDown(sender As Object, e As KeyEventArgs) Handles tstxtGemeinsamerWert.KeyDown
        ' SuppressKeyPress stops the Enter key from reaching the text box once the value has been
        ' taken.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Gemeinsamer_Wert_uebernehmen()
        End If
    End Sub

    Private Sub tstxtGemeinsamerWert_Leave(sender As Object, e As EventArgs) Handles tstxtGemeinsamerWert.Leave
        Gemeinsamer_Wert_uebernehmen()
    End Sub

    ''' <summary>
    ''' An empty field means 0. Unparsable input restores the previous display and changes nothing.
    ''' </summary>
    Private Sub Gemeinsamer_Wert_uebernehmen()
        Dim dblWertNeu = 0.0#
        Dim strEingabe = Trim(tstxtGemeinsamerWert.Text)
        If strEingabe <> "" Then
            If Not Eingabe_als_Zahl(strEingabe, dblWertNeu, False) Then
                MsgBox("Bitte geben Sie den gemeinsamen Wert als Zahl größer 0 ein oder lassen Sie das Feld leer.", MsgBoxStyle.Information, "QuanoBex: gemeinsamer Wert")
                Gemeinsamer_Wert_setzen(dblGemeinsamerWert)
                Exit Sub
            End If
        End If

        dblWertNeu = Math.Round(dblWertNeu, 2)
        Dim dblWertAlt = dblGemeinsamerWert
        Gemeinsamer_Wert_setzen(dblWertNeu)
        ' Positions are rewritten only when a real old value changes to another real value. For
        ' example, 5000 to 6000 updates positions, while 0 to 6000 or 6000 to empty only stores
        ' the new value.
        If dblWertNeu = dblWertAlt Or dblWertAlt = 0 Or dblWertNeu = 0 Then
            Exit Sub
        Else
            Positionen_gemeinsamer_Wert_aendern(dblWertAlt, dblWertNeu)
        End If
    End Sub

    Private Sub Positionen_gemeinsamer_Wert_aendern(dblWertAlt As Double, dblWertNeu As Double)
        ' While the sample values are open and the old value is the sample main value, the sample
        ' logic decides. With an additional value, the display reverts and the user is asked
        ' again. Without one, the new value is applied with 0 as the additional value.
        If bolMusterwerteOffen AndAlso dblWertAlt = dblMusterHaupt Then
            If dblMusterMehr > 0 Then
                Gemeinsamer_Wert_setzen(dblMusterHaupt)
                Musterwerte_abfragen()
                Exit Sub
            Else
                Musterwerte_einsetzen(dblWertNeu, 0)
                Exit Sub
            End If
        End If
        ' Keeps the sample main value in step, so later changes still recognise it.
        If dblWertAlt = dblMusterHaupt Then dblMusterHaupt = dblWertNeu

        ' The invoice is recalculated only when at least one position actually had its value
        ' replaced.
        If Positionen_Werte_ersetzen(dblWertAlt, 0, dblWertNeu, 0) > 0 Then
            Neu_Rechnen()
        End If
    End Sub

    ''' <summary>
    ''' Classifies a value by which scaled and cent-rounded base it matches: 1 for the main value, 2
    ''' for the additional value, 3 for their sum, and 0 for none. The checks run in that order.
    ''' Example with main 10000, additional 2000 and factor 0.5: 5000 gives 1, 1000 gives 2, 6000
    ''' gives 3 and 7000 gives 0.
    ''' </summary>
    Private Shared Function Wertrolle(dblWert As Double, dblFaktor As Double, dblHaupt As Double, dblMehr As Double) As Integer
        If dblHaupt > 0 AndAlso dblWert = Math.Round(dblHaupt * dblFaktor, 2) Then
            Return 1
        ElseIf dblMehr > 0 AndAlso dblWert = Math.Round(dblMehr * dblFaktor, 2) Then
            Return 2
        ElseIf dblHaupt > 0 AndAlso dblMehr > 0 AndAlso dblWert = Math.Round((dblHaupt + dblMehr) * dblFaktor, 2) Then
            Return 3
        Else
            Return 0
        End If
    End Function
End Class
