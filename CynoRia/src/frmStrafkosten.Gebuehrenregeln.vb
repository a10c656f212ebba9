' Checks fee entries on the criminal-costs form, both before a single fee is added and before the
' invoice is produced. Fee texts for any matter come from Angelegenheit_Gebuehrentexte, which
' reads the grid for the active matter and the stored fee list for the others. The list checks
' return an empty string when nothing is wrong, so callers chain them and stop at the first
' message. Abschnitt_zulaessig guards one new entry, while Abschnitte_bestaetigen walks every
' matter and gathers all findings into one Yes/No prompt. The Teil 3, Einstellungs- and
' Einigungsgebühr routines report rejection or completion through the shared bolAbbruch flag
' instead of a return value.
Imports System.Text.RegularExpressions

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prüft, ob eine Zusatzgebühr (Typ "Z" laut Listenregel) ohne die passende
    ''' Verfahrensgebühr (Typ "V") eingetragen ist.
    ''' Gibt "" zurück, solange alles stimmt.
    ''' </summary>
    Private Function Zusatzgebuehr_isoliert(lstTexte As List(Of String), intVersion As Integer) As String

        'Typen der eingetragenen Verfahrensgebühren sammeln
        Dim strTypen = New List(Of String)
        ' Two passes are needed: the first pass collects the key (element 0) of every fee whose
        ' rule kind is "V". A "Z" fee is then accepted wherever its "V" partner stands in the
        ' list, even if the partner comes after it.
        For Each strText In lstTexte
            ' Texts for which Listenregel yields Nothing have no rule and are ignored in both
            ' passes.
            Dim strListe = Listenregel(Abschnitt_suchen(strText, intVersion))
            If strListe IsNot Nothing AndAlso strListe(1) = "V" Then strTypen.Add(strListe(0))
        Next
        For Each strText In lstTexte
            Dim strListe = Listenregel(Abschnitt_suchen(strText, intVersion))
            ' "Z" fees that Zusatzgebuehr_allein_moeglich accepts on their own are exempt from the
            ' partner requirement.
            If strListe IsNot Nothing AndAlso strListe(1) = "Z" AndAlso Not Zusatzgebuehr_allein_moeglich(strText) Then
                If Not strTypen.Contains(strListe(0)) Then
                    ' Returns at the first unmatched add-on fee, so one call reports at most one
                    ' fee.
                    Return Listenname(strText) & ":" & vbCrLf & "Diese Gebühr kann nicht isoliert entstehen. Wählen Sie zumindest die passende Verfahrensgebühr."
                End If
            End If
        Next

        Return ""

    End Function

    ''' <summary>
    ''' Liefert aus dem Gebührentext die VV-Nummer (z. B. "4107") bzw. bei Nr. 4140
    ''' mit weiterer Nummer den Schlüssel "4140/nnnn".
    ''' </summary>
    Private Shared Function Termin_Schluessel(strText As String) As String
        ' The pattern is anchored at the start, so only texts beginning with "VV " and four digits
        ' give a key. For example, "VV 4107 …" gives "4107", and "VV 4140, 4112 …" gives
        ' "4140/4112".
        Dim mtch As Match = Regex.Match(strText, "^VV ([0-9]{4})(?:, ([0-9]{4}))?")
        If mtch.Success = False Then Return ""
        ' The second number is kept only for 4140. For example, "VV 4108, 4110 …" gives just
        ' "4108".
        If mtch.Groups(1).Value = "4140" AndAlso mtch.Groups(2).Success Then Return "4140/" & mtch.Groups(2).Value
        Return mtch.Groups(1).Value
    End Function

    ''' <summary>
    ''' Der Längenzuschlag setzt die Terminsgebühr voraus – je Verhandlungstag
    ''' ein Zuschlag. Sind mehr Längenzuschläge als Terminsgebühren eingetragen, wird die
    ''' Terminsgebühr verlangt. Gibt "" zurück, solange alles stimmt.
    ''' </summary>
    Private Function Laengenzuschlag_ohne_Termin(lstTexte As List(Of String)) As String
        ' Every text is turned into its key once, so the counting loop below compares keys rather
        ' than full texts.
        Dim lstAlleTexte = lstTexte.ConvertAll(Of String)(AddressOf Termin_Schluessel)
        Dim lstGepruefteGruppen = New List(Of String)
        For Each strText In lstAlleTexte
            Dim aryGruppe As String() = Nothing
            ' dicLaengenzuschlag maps a surcharge key to the array of term-fee keys it depends on.
            ' Keys missing from it are not surcharges and are skipped.
            If Not dicLaengenzuschlag.TryGetValue(strText, aryGruppe) Then Continue For
            ' The joined array identifies the group, so surcharges that share the same term-fee
            ' group are counted together and the group is checked only once.
            Dim strGruppe = String.Join("|", aryGruppe)
            If lstGepruefteGruppen.Contains(strGruppe) Then Continue For
            lstGepruefteGruppen.Add(strGruppe)
            Dim intLZ = 0, intVG = 0
            ' intLZ counts entries mapped to this same group, and intVG counts entries whose key
            ' is one of the group's term fees. Example: two surcharges of group {X} and one entry
            ' with key X give 2 > 1, which produces the message.
            For Each strT In lstAlleTexte
                Dim aryT As String() = Nothing
                If dicLaengenzuschlag.TryGetValue(strT, aryT) AndAlso String.Join("|", aryT) = strGruppe Then intLZ += 1
                If Array.IndexOf(aryGruppe, strT) >= 0 Then intVG += 1
            Next
            If intLZ > intVG Then
                ' Keys of the form "4140/nnnn" are rewritten to "4140 i. V. m. nnnn" for display,
                ' both in the group list and in the surcharge number.
                Dim strVG As String = String.Join(" oder ", Array.ConvertAll(aryGruppe, Function(x) x.Replace("4140/", "4140 i. V. m. ")))
                Return "Der Längenzuschlag Nr. " & strText.Replace("4140/", "4140 i. V. m. ") & " VV (Hauptverhandlung mehr als 5 bzw. 8 Stunden) setzt" & vbCrLf &
                    "die Terminsgebühr Nr. " & strVG & " VV voraus - je Verhandlungstag ein Zuschlag" & vbCrLf &
                    "(eingetragen: " & intVG & " Terminsgebühr(en), " & intLZ & " Längenzuschlag/-zuschläge)." & vbCrLf &
                    "Bitte wählen Sie zuerst die Terminsgebühr."
            End If
        Next
        ' Reached only when every surcharge group has at least as many term fees as surcharges.
        Return ""
    End Function

    ''' <summary>
    ''' Gebührentexte der k-ten Angelegenheit: die aktive Angelegenheit liest aus dem
    ''' Grid (ohne Anrechnungszeilen), fremde Angelegenheiten aus dem im Speicher
    ''' gehaltenen Stand.
    ''' </summary>
    Private Function Angelegenheit_Gebuehrentexte(k As Integer) As List(Of String)
        Dim lst As New List(Of String)
        ' For the active matter the current grid rows are read through the default indexer Me(i),
        ' and offset (Anrechnung) rows are left out.
        If k = intAktiveAngelegenheit Then
            For i = 0 To intGebuehrenAnzahl - 1
                If Not Ist_Anrechnungszeile(i) Then lst.Add(Me(i))
            Next
        ElseIf k < lstAngelegenheiten.Count Then
            ' Other matters use their stored Gebuehren. An index that is neither active nor inside
            ' lstAngelegenheiten yields an empty list.
            For Each src In lstAngelegenheiten(k).Gebuehren
                lst.Add(src.Text)
            Next
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Weist darauf hin, dass neben einer Vergütungsvereinbarung Gebühren eingetragen sind,
    ''' sofern vorher noch keine Vereinbarungssumme bestand.
    ''' </summary>
    Private Sub Gebuehren_neben_Vereinbarung_melden(dblVorher As Double)
        ' Warns only when the agreement sum moves from zero to a positive value while the active
        ' matter already holds fees. The caller passes the sum from before the change.
        If dblVorher = 0 AndAlso dblVerguetungsvereinbarungSumme > 0 AndAlso Angelegenheit_Gebuehrentexte(intAktiveAngelegenheit).Count > 0 Then
            MsgBox(HINWEIS_GEBUEHREN_NEBEN_VEREINBARUNG, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "QuanoBex: Vergütungsvereinbarung")
        End If
    End Sub

    ''' <summary>
    ''' Prüft vor dem Eintrag einer Gebühr: Vergütungsvereinbarung, Widerspruch zu den
    ''' Gebühren der aktiven Angelegenheit und eine bereits eingetragene Grundgebühr
    ''' in irgendeiner Angelegenheit.
    ''' </summary>
    Private Function Abschnitt_zulaessig(ItemText As String) As Boolean

        ' Runs before any check reads matter data, so the checks below work on the state it
        ' leaves.
        Angelegenheiten_pruefen()

        'Bei einer Vergütungsvereinbarung wird der Eintrag ausdrücklich abgefragt.
        'Nein = der Eintrag unterbleibt.
        If dblVerguetungsvereinbarungSumme > 0 AndAlso MsgBox(
            "In dieser Angelegenheit ist eine Vergütungsvereinbarung eingetragen. Gebühren werden daneben nicht berechnet" & vbCrLf &
            "und nicht gespeichert; es gilt die Vereinbarung." & vbCrLf & vbCrLf &
            "Soll die Gebühr trotzdem eingetragen werden?",
            MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "QuanoBex: Vergütungsvereinbarung") <> MsgBoxResult.Yes Then
            ' DefaultButton2 makes "No" the default, and any answer other than Yes cancels the
            ' entry.
            Return False
        End If

        ' The candidate text is checked together with the active matter's current fees under the
        ' form's RVG version. A non-empty result is the reason for refusal.
        Dim strGrund = Abschnittswiderspruch(Angelegenheit_Gebuehrentexte(intAktiveAngelegenheit), ItemText, intRVG)
        If strGrund <> "" Then
            MsgBox(strGrund & vbCrLf & vbCrLf & "Bitte überprüfen Sie Ihre Auswahl. Gehört die Gebühr zu einer anderen Angelegenheit, tragen Sie sie dort" & vbCrLf &
                "bzw. in einer neuen Angelegenheit ein (Reiter ""+"").", MsgBoxStyle.Information, "QuanoBex RVG premium: Gebührenauswahl")
            Return False
        End If

        'Grundgebühr entsteht je Rechtsfall nur einmal (Nrn. 4100 ff., 5100, 6200 ff.).
        If Ist_Grundgebuehr(ItemText) Then
            ' All matters, including the active one, are searched, so a base fee in any matter
            ' blocks a second one.
            For k = 0 To lstAngelegenheiten.Count - 1
                ' Ist_Grundgebuehr serves as the predicate, and the first matter that has one
                ' stops the search.
                If Angelegenheit_Gebuehrentexte(k).Exists(AddressOf Ist_Grundgebuehr) Then
                    MsgBox((If(k = intAktiveAngelegenheit, "In dieser Angelegenheit", "In der Angelegenheit """ & Reitertitel(k) & """") & " ist bereits eine Grundgebühr eingetragen." & vbCrLf &
                        "Die Grundgebühr entsteht je Rechtsfall nur einmal." & vbCrLf & vbCrLf &
                        "Gehört die Gebühr zu einem anderen Rechtsfall, so erstellen Sie bitte eine gesonderte Rechnung."), MsgBoxStyle.Information, "QuanoBex RVG premium: Grundgebühr")
                    Return False
                End If
            Next
        End If

        ' Reached only when the agreement prompt, the conflict check and the base-fee check all
        ' pass.
        Return True

    End Function

    ''' <summary>
    ''' Plausibilitätsprüfung vor dem Erstellen der Rechnung über alle Angelegenheiten.
    ''' Bestehen Bedenken, werden sie gesammelt angezeigt und der Anwender entscheidet,
    ''' ob die Rechnung trotzdem erstellt wird.
    ''' </summary>
    Friend Function Abschnitte_bestaetigen() As Boolean

        Angelegenheiten_pruefen()

        'Musterwerte: Der Gegenstandswert wurde noch nicht eingegeben.
        If Musterwerte_vorhanden() AndAlso MsgBox(
            "Die Rechnung enthält noch Musterwerte (rot markiert) – der Gegenstandswert wurde nicht eingegeben." & vbCrLf &
            "Bitte tragen Sie ihn in der Spalte Wert bzw. im Feld ""Gemeinsamer Wert"" ein." & vbCrLf & vbCrLf &
            "Soll die Rechnung trotzdem erstellt werden?",
            MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "QuanoBex RVG premium: Musterwerte") <> MsgBoxResult.Yes Then
            ' As above, anything but an explicit Yes stops invoice creation.
            Return False
        End If

        'Alle Angelegenheiten prüfen: Abschnittswiderspruch, isolierte Zusatzgebühr,
        'Längenzuschlag, Grundgebühr.
        Dim strNachricht = ""
        ' Collects the tab titles of all matters holding a base fee, for the cross-matter check
        ' after the loop.
        Dim lstGrundgebuehrIn As New List(Of String)
        For i = 0 To lstAngelegenheiten.Count - 1
            Dim lstGebuehrentexte As List(Of String) = Angelegenheit_Gebuehrentexte(i)
            ' The active matter uses the form's intRVG, while the other matters use the RVG
            ' version stored with them.
            Dim intAngelRVG As Integer = If(i = intAktiveAngelegenheit, intRVG, lstAngelegenheiten(i).RVG)
            ' The checks are chained: each runs only while strProblem is still empty, so at most
            ' one problem is reported per matter. An empty new item is passed because nothing is
            ' being added.
            Dim strProblem As String = Abschnittswiderspruch(lstGebuehrentexte, "", intAngelRVG)
            'Zusatzgebühr ohne die zugehörige Verfahrensgebühr
            If strProblem = "" Then strProblem = Zusatzgebuehr_isoliert(lstGebuehrentexte, intAngelRVG)
            'Längenzuschläge entstehen je Verhandlungstag mit der Terminsgebühr
            If strProblem = "" Then strProblem = Laengenzuschlag_ohne_Termin(lstGebuehrentexte)
            ' Length surcharges are accepted only while bolPflichtverteidiger is set.
            If strProblem = "" AndAlso Not bolPflichtverteidiger AndAlso
                lstGebuehrentexte.Exists(AddressOf Ist_Laengenzuschlag) Then
                strProblem = "Die Längenzuschläge (Hauptverhandlung mehr als 5 bzw. 8 Stunden) stehen nur dem Pflichtverteidiger zu."
            End If
            'Grundgebühr entsteht je Rechtsfall nur einmal (Nrn. 4100 ff., 5100, 6200 ff.)
            If strProblem = "" AndAlso lstGebuehrentexte.FindAll(AddressOf Ist_Grundgebuehr).Count > 1 Then
                ' A repeated base fee within one matter is reported here, and repeats across
                ' matters are reported after the loop.
                strProblem = "Die Grundgebühr ist mehrfach eingetragen. Sie entsteht je Rechtsfall nur einmal."
            End If
            ' The tab title is prefixed only when there is more than one matter, so a
            ' single-matter invoice shows the bare message.
            If strProblem <> "" Then strNachricht &= (If(lstAngelegenheiten.Count > 1, Reitertitel(i) & ":" & vbCrLf, "")) & strProblem & vbCrLf & vbCrLf
            ' Recorded whether or not this matter already had a problem, so the cross-matter count
            ' covers every matter.
            If lstGebuehrentexte.Exists(AddressOf Ist_Grundgebuehr) Then lstGrundgebuehrIn.Add(Reitertitel(i))
        Next

        'Vereinbarte Auslagen setzen eine Zeit- oder Pauschalvergütung voraus.
        If lvVereinbarteAuslagen.Items.Count > 0 AndAlso dblVerguetungsvereinbarungSumme = 0.0 Then
            ' Agreed expenses are listed, but the agreement sum is zero.
            strNachricht &= "Die vereinbarten Auslagen werden nur zusammen mit einer Zeit- oder Pauschalvergütung berechnet." & vbCrLf & vbCrLf
        End If
        'Neben einer Vergütungsvereinbarung werden Gebühren nicht berechnet.
        If dblVerguetungsvereinbarungSumme > 0 AndAlso Angelegenheit_Gebuehrentexte(intAktiveAngelegenheit).Count > 0 Then
            ' Only the active matter is looked at for fees beside a fee agreement.
            strNachricht &= "In dieser Angelegenheit stehen Gebühren neben einer Vergütungsvereinbarung." & vbCrLf &
                "Die Gebühren werden nicht berechnet und nicht gespeichert; es gilt die Vereinbarung." & vbCrLf & vbCrLf
        End If
        'Die Grundgebühr entsteht je Rechtsfall nur einmal.
        If lstGrundgebuehrIn.Count > 1 Then
            ' Example: base fees in the tabs "A" and "B" give "(A, B)".
            strNachricht &= "Die Grundgebühr ist in mehreren Angelegenheiten eingetragen (" & String.Join(", ", lstGrundgebuehrIn) & ")." & vbCrLf &
                "Sie entsteht je Rechtsfall nur einmal. Gehört eine Angelegenheit zu einem anderen Rechtsfall," & vbCrLf &
                "so erstellen Sie bitte eine gesonderte Rechnung." & vbCrLf & vbCrLf
        End If

        ' With no findings the invoice goes ahead without any prompt.
        If strNachricht = "" Then Return True

        ' The collected findings are shown in one dialog with "No" as the default, and only Yes
        ' returns True.
        Return MsgBox(strNachricht &
            "Bitte prüfen Sie die Rechnung." & vbCrLf & vbCrLf &
            "Soll die Rechnung trotzdem erstellt werden?",
            MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "QuanoBex RVG premium: Plausibilitätsprüfung") = MsgBoxResult.Yes

    End Function

    ''' <summary>
    ''' Liefert die VV-Nummer eines Gebührentextes – oder einen Leerstring, wenn keine vorhanden ist.
    ''' </summary>
    Private Function VV_Nummer(strText As String) As String

        'Paragraph suchen
        Dim intPara As Match = Regex.Match(strText, "^VV ([0-9]{4}(\.[0-9])?)")

        ' The optional group also captures a single decimal digit, so "VV dddd.d" returns
        ' "dddd.d". Texts without a leading "VV " return "".
        If intPara.Success Then
            Return intPara.Groups(1).Value
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Resets bolAbbruch and sets it when an ordinary Part 3 procedural fee is about to be added
    ''' beside another one already in the grid.
    ''' </summary>
    Private Sub Verfahrensgebuehr_pruefen_Teil3(ItemText As String)

        Dim i As Integer

        bolAbbruch = False
        If Normale_Verfahrensgebuehr_Teil3(ItemText) Then
            With Me
                'Gebühr darf nur dann hinzugefügt werden, wenn nicht bereits eine normale Verfahrensgebühr vorhanden ist
                For i = 0 To intGebuehrenAnzahl - 1
                    ' Only non-offset grid rows count, and the first match stops the check.
                    If Not Ist_Anrechnungszeile(i) AndAlso Normale_Verfahrensgebuehr_Teil3(Me(i)) Then
                        bolAbbruch = True
                        MsgBox("Mehrere Verfahrensgebühren können grundsätzlich nicht nebeneinander entstehen." & vbCrLf &
                            "Neben einer Verfahrensgebühr ist nur eine Verfahrensgebühr wegen vorzeitiger Beendigung (z.B. Nr. 3101, 3201 VV) bzw. im Mahnverfahren Nr. 3308 VV zulässig." & vbCrLf &
                            "Bitte überprüfen Sie Ihre Auswahl.", MsgBoxStyle.Information, "QuanoBex: Gebührenauswahl")
                        Exit Sub
                    End If
                Next i
            End With
        End If

    End Sub

    ''' <summary>
    ''' A fee counts as an ordinary Part 3 procedural fee only if it is in Part 3, contains
    ''' "Verfahrensgebühr", does not contain "vorzeitige Beendigung" and does not start with "VV
    ''' 3308 ".
    ''' </summary>
    Private Function Normale_Verfahrensgebuehr_Teil3(strText As String) As Boolean

        'Ist die Gebühr aus Teil 3 VV?
        If VV_Teil(strText) <> 3 Then Return False

        'Handelt es sich um die normale Gebühr (nicht z.B. vorzeitige Beendigung)
        If InStr(1, strText, "Verfahrensgebühr", CompareMethod.Binary) = 0 Then Return False
        ' The Binary comparison is case-sensitive, so the phrases must match exactly.
        If InStr(1, strText, "vorzeitige Beendigung", CompareMethod.Binary) > 0 Then Return False

        '3308
        If strText.StartsWith("VV 3308 ") Then Return False

        Return True

    End Function

    '######################################################################################
    Private Sub Einstellungsgebuehr_pruefen(ByRef ItemText As String, ByRef intWechsel As Integer)

        'Einstellungsgebühr: Die Gebühr entsteht nur in Höhe der Mittelgebühr des Ausgangsverfahrens.

        Dim i As Integer
        Dim dblUntergrenze As Double
        Dim dblObergrenze As Double
        Dim dblPflichtverteidigerzuschlag As Double

        ' Any run-time error below, including failed string-to-number conversions of table values,
        ' jumps to L0 and is shown as a message.
        On Error GoTo L0

        'Nur bei den Gebühren 4141, 5115 und 6216 hinweisen und prüfen.
        If Not (InStr(1, ItemText, "4141", CompareMethod.Binary) > 0 Or InStr(1, ItemText, "5115", CompareMethod.Binary) > 0 Or InStr(1, ItemText, "6216", CompareMethod.Binary) > 0) Then Exit Sub

        'Gebühr in Höhe der Mittelgebühr
        MsgBox("Die Entbehrlichkeitsgebühr bestimmt sich nach der Verfahrensgebühr für das 'ersparte' Verfahren." & vbCrLf &
            "Die Gebühr entsteht immer nur in Höhe der Mittelgebühr. Eine Erhöhung/Reduzierung ist nicht möglich." & vbCrLf &
            "Bitte beachten Sie dies!", MsgBoxStyle.Information, "QuanoBex: Erledigungsgebühr")

        'Die Gebühr des Ausgangsverfahrens muss zuvor ausgewählt worden sein.
        If intGebuehrenAnzahl = 0 Then
            ' Without any entered fee the routine aborts through bolAbbruch before looking up
            ' amounts.
            MsgBox("Bitte wählen Sie zunächst die Gebühr des zugehörigen Verfahrens aus.", MsgBoxStyle.Information, "QuanoBex RVG premium: Erledigungsgebühr")
            bolAbbruch = True
            Exit Sub
        Else
            With Me
                For Each por In objNeuGebuehren
                    ' Drops the first nine characters of ItemText and searches for the rest in
                    ' column 0 of objNeuGebuehren. A text shorter than nine characters raises an
                    ' error that lands in L0.
                    Dim strAbschnittKurz As String = Strings.Right(ItemText, Len(ItemText) - 9)
                    ' i serves as the row index. It is advanced by hand at the end of each pass,
                    ' and the loop leaves once i passes UBound of the first dimension.
                    If InStr(1, objNeuGebuehren(i, 0), strAbschnittKurz, CompareMethod.Binary) > 0 Then
                        If objNeuGebuehren(i, 1) <> "" Then
                            ' Lower bounds of 5 or less count as 0. For example, a value of "3"
                            ' gives 0 and "40" gives 40.
                            If objNeuGebuehren(i, 1) > 5 Then
                                dblUntergrenze = objNeuGebuehren(i, 1)
                            Else
                                dblUntergrenze = 0
                            End If
                        Else
                            dblUntergrenze = 0
                        End If

                        If objNeuGebuehren(i, 2) <> "" Then
                            dblObergrenze = objNeuGebuehren(i, 2)
                        Else
                            dblObergrenze = 0
                        End If

                        If objNeuGebuehren(i, 3) <> "" Then
                            dblPflichtverteidigerzuschlag = objNeuGebuehren(i, 3)
                        Else
                            dblPflichtverteidigerzuschlag = 0
                        End If

                        ' With intWechsel = 2 the amounts are only stored in the shared *Wechsel
                        ' fields and nothing is written.
                        If intWechsel = 2 Then
                            dblUntergrenzeWechsel = dblUntergrenze
                            dblObergrenzeWechsel = dblObergrenze
                            dblPflichtverteidigerWechsel = dblPflichtverteidigerzuschlag
                            Exit Sub
                        Else
                            ' Otherwise the fee is written at once with the table amounts.
                            Gebuehr_schreiben(dblObergrenze, dblUntergrenze, dblPflichtverteidigerzuschlag, 0, ItemText, intWechsel, -1)
                            ' The routine always exits after the first matching row.
                            bolAbbruch = True 'muss sein, weil der "Anzeige-Prozess" hier unterbrochen wird
                            Exit Sub
                        End If

                    End If
                    i = i + 1
                    If i > UBound(objNeuGebuehren) Then Exit For
                Next por
            End With
        End If

        Exit Sub

L0:
        ' Errors are only reported, and bolAbbruch keeps whatever value it had at that point.
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description, MsgBoxStyle.Critical, "QuanoBex RVG premium: Fehlermeldung Einstellungsgebühr prüfen")
        Exit Sub

    End Sub

    '######################################################################################
    Private Sub Einigungsgebuehr_Privatklage_pruefen(ByRef ItemText As String, ByRef intWechsel As Integer)

        'Einigungsgebühr in der Privatklage. Übernimmt den Gebührenbruttobetrag der Verfahrensgebühr.

        Dim i As Integer
        Dim dblUntergrenze As Double = 0
        Dim dblObergrenze As Double = 0
        Dim dblBruttobetrag As Double = 0
        Dim dblPflichtverteidigerzuschlag As Double = 0
        Dim strGebuehrKurz As String = String.Empty
        Dim txtUntergrenze As New TextBox
        Dim rdbGebuehrVG As New RadioButton

        Try

            ' The 2004 RVG version is left out entirely.
            If intRVG = 2004 Then Exit Sub

            ' Acts only on texts that contain 4147, and leaves bolAbbruch untouched otherwise.
            If InStr(1, ItemText, "4147", CompareMethod.Binary) > 0 Then

                'Die Nummer der Verfahrensgebühr ermitteln
                If InStr(ItemText, "4104", CompareMethod.Binary) > 0 Then
                    ' The first of 4104, 4106, 4124 and 4130 found in ItemText, in that order,
                    ' selects the procedural fee whose amount is taken over.
                    strGebuehrKurz = "4104"
                ElseIf InStr(ItemText, "4106", CompareMethod.Binary) > 0 Then
                    strGebuehrKurz = "4106"
                ElseIf InStr(ItemText, "4124", CompareMethod.Binary) > 0 Then
                    strGebuehrKurz = "4124"
                ElseIf InStr(ItemText, "4130", CompareMethod.Binary) > 0 Then
                    strGebuehrKurz = "4130"
                End If

                'Diese Nummer suchen
                With Me
                    For i = 0 To intGebuehrenAnzahl - 1
                        If Not Ist_Anrechnungszeile(i) Then
                            ' Rows are read only while the index is inside the grid's row count.
                            If i < .dgvGebuehren.Rows.Count Then
                                ' Any non-offset row containing 4141 aborts with bolAbbruch set
                                ' before anything is written.
                                If InStr(Me(i), "4141", CompareMethod.Binary) > 0 Then
                                    MsgBox("Eine Gebühr Nr. 4147 ist nicht neben einer Gebühr Nr. 4141 zulässig." & vbCrLf &
                                        "Bitte überprüfen Sie Ihre Angaben" _
                               , MsgBoxStyle.Information, "QuanoBex: Einigungsgebühr Privatklage")
                                    bolAbbruch = True
                                    Exit Sub
                                End If
                                If InStr(Me(i), "VV " & strGebuehrKurz, CompareMethod.Binary) > 0 Then
                                    ' The row's amount is copied into all three values, so a later
                                    ' matching row overwrites an earlier one.
                                    dblBruttobetrag = PosBetrag(i)
                                    dblUntergrenze = PosBetrag(i)
                                    dblObergrenze = PosBetrag(i)
                                    MsgBox("Die Einigungsgebühr in einer Privatklage bestimmt sich nach der Verfahrensgebühr des Verfahrens." & vbCrLf &
                                    "Die Höhe der Einigungsgebühr entspricht der der Verfahrensgebühr. Dieser Betrag wird automatisch übernommen." & vbCrLf &
                                    "Bitte beachten Sie dies, wenn Sie den Betrag manuell verändern!",
                                    MsgBoxStyle.Information, "QuanoBex: Einigungsgebühr Privatklage")
                                End If
                                'Ist ein Zuschlag berücksichtigt, darf nur der Gebührenbruttobetrag der 
                                'Gebühr ohne Zuschlag zzgl. der vollständigen USt. zugrunde gelegt werden!
                                If InStr(Me(i), "Verfahrensgebühr " & strGebuehrKurz & " mit Zuschlag", CompareMethod.Binary) > 0 Then
                                    ' Surcharge rows also supply their full amount, and the
                                    ' message asks the user to reduce it by hand.
                                    dblBruttobetrag = PosBetrag(i)
                                    dblUntergrenze = PosBetrag(i)
                                    dblObergrenze = PosBetrag(i)
                                    MsgBox("HINWEIS: Es liegt hier eine Zuschlagsgebühr zugrunde!" & vbCrLf &
                                    "Die Einigungsgebühr in einer Privatklage bestimmt sich nach der Verfahrensgebühr des Verfahrens - ohne Berücksichtigung eines Zuschlags für die Inhaftierung." & vbCrLf &
                                    "Die Höhe der Einigungsgebühr entspricht der der Verfahrensgebühr ohne Zuschlag. Der Betrag der Gebühr wird automatisch übernommen." & vbCrLf &
                                    "Wenn in der zugrundeliegenden Gebühr ein Zuschlag berücksichtigt ist, reduzieren Sie die Gebühr Nr. 4147 bitte entsprechend und beachten Sie dies, wenn Sie später den Betrag manuell verändern!",
                                    MsgBoxStyle.Information, "QuanoBex: Einigungsgebühr Privatklage")
                                End If
                            End If
                        End If
                    Next i
                End With
                ' Writes the 4147 entry with the amounts found. If no matching row was found, the
                ' amounts stay 0.
                Gebuehr_schreiben(dblBruttobetrag, dblUntergrenze, dblObergrenze, dblPflichtverteidigerzuschlag, ItemText, intWechsel, -1)
                ' Set after writing so that the normal display path does not add the fee a second
                ' time.
                bolAbbruch = True 'muss sein, weil der "Anzeige-Prozess" hier unterbrochen wird
            End If

        Catch ex As Exception
            ' Exceptions are shown as a message, and bolAbbruch keeps its current value.
            MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description, MsgBoxStyle.Critical, "QuanoBex RVG premium: Fehlermeldung Einstellungsgebühr prüfen")
        End Try

    End Sub


End Class
