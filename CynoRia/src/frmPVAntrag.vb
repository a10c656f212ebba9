''' <summary>
''' Edits a clsPVAntrag in a form and hands it back through Daten. The constructor picks the object
''' to edit, the Load handler copies its values into the controls, and Felder_einstellen enables or
''' disables fields as the check box and option buttons change. On OK, cmdOK_Click validates all
''' fields, stopping at the first error, then writes them back to Daten and sets the dialog result.
''' Amounts are parsed and formatted only through frmPKHAntrag.Betrag_lesen and Betrag_zeigen.
''' </summary>
Public Class frmPVAntrag
    'Dialog für die freien Erklärungen im Antrag des Pflichtverteidigers:
    'Tätigkeit, Haft inkl. Versicherung, Zahlungen, Vorverfahren, Begründung.

    Private _Daten As clsPVAntrag

    Private Sub Bildschirm_einpassen(sender As Object, e As EventArgs) _
        Handles Me.Load
        In_Bildschirm_einpassen(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Die im Dialog eingegebenen Daten.
    ''' </summary>
    Public ReadOnly Property Daten() As clsPVAntrag
        Get
            Return _Daten
        End Get
    End Property

    Public Sub New(objDaten As clsPVAntrag)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _Daten = If(objDaten Is Nothing, New clsPVAntrag(), objDaten.Kopie())
    End Sub

    Private Sub frmPVAntrag_Load(sender As Object, e As EventArgs) _
        Handles Me.Load
        txtTaetigkeit.Text = Daten.Taetigkeit
        chkHaft.Checked = Daten.Haft
        ' Date.MinValue marks an unset date; a DateTimePicker cannot show it (it is below MinDate
        ' and would throw), so today is shown instead.
        dtpHaftVon.Value = If(Daten.HaftVon = Date.MinValue, Date.Today, Daten.HaftVon)
        dtpHaftBis.Value = If(Daten.HaftBis = Date.MinValue, Date.Today, Daten.HaftBis)
        chkVersicherung7001.Checked = Daten.Versicherung7001
        frmPKHAntrag.Betrag_zeigen(txtZahlungen58V, Daten.Zahlungen58V)
        frmPKHAntrag.Betrag_zeigen(txtZahlungen58, Daten.Zahlungen58G)
        frmPKHAntrag.Betrag_zeigen(txtVorschuesse47V, Daten.Vorschuesse47V)
        frmPKHAntrag.Betrag_zeigen(txtVorschuesse47, Daten.Vorschuesse47G)
        frmPKHAntrag.Betrag_zeigen(txtBeratungshilfeV, Daten.BeratungshilfeV)
        frmPKHAntrag.Betrag_zeigen(txtBeratungshilfe, Daten.BeratungshilfeG)
        ' Only 1 and 2 select an option; any other value, e.g. 0, leaves both unchecked, so
        ' cmdOK_Click forces the user to choose.
        optVorNicht.Checked = (Daten.Vorverfahren = 1)
        optVorBetrag.Checked = (Daten.Vorverfahren = 2)
        frmPKHAntrag.Betrag_zeigen(txtVorBetrag, Daten.VorverfahrenBetrag)
        txtBegruendung.Text = Daten.Begruendung
        ' Called directly because setting Checked to its current value raises no CheckedChanged,
        ' which would leave the enabled states unset.
        Felder_einstellen()
    End Sub

    'Die Datumsfelder nur bei angekreuzter Haft freischalten, das
    'Betragsfeld nur bei angekreuzter Option "in folgender Höhe".
    Private Sub Felder_einstellen() _
        Handles chkHaft.CheckedChanged, optVorNicht.CheckedChanged,
            optVorBetrag.CheckedChanged
        dtpHaftVon.Enabled = chkHaft.Checked
        dtpHaftBis.Enabled = chkHaft.Checked
        txtVorBetrag.Enabled = optVorBetrag.Checked
    End Sub

    'Betragsfelder nach der Eingabe in das Standard-Format zurückführen.
    Private Sub Betrag_verlassen(sender As Object, e As EventArgs) _
        Handles txtZahlungen58V.Leave, txtZahlungen58.Leave,
            txtVorschuesse47V.Leave, txtVorschuesse47.Leave,
            txtBeratungshilfeV.Leave, txtBeratungshilfe.Leave,
            txtVorBetrag.Leave
        Dim txt As TextBox = CType(sender, TextBox)
        Dim curBetrag As Decimal? = frmPKHAntrag.Betrag_lesen(txt)
        ' Text that Betrag_lesen cannot parse is left as typed, so cmdOK_Click can report it and
        ' move the focus to it.
        If curBetrag.HasValue Then frmPKHAntrag.Betrag_zeigen(txt, CDec(curBetrag))
    End Sub

    Private Function Fehler(strText As String,
                            c As Control) As Boolean
        ' Callers ignore the True result and leave the handler right after the call, so the dialog
        ' stays open.
        MsgBox(strText, MsgBoxStyle.Information, "QuanoBex: Antrag des Pflichtverteidigers")
        c.Focus()
        Return True
    End Function

    Private Sub cmdOK_Click(sender As Object,
                            e As EventArgs) Handles cmdOK.Click
        'Alle Felder prüfen: gültige Beträge,
        'Haft-Zeitraum in richtiger Reihenfolge.
        Dim listBetraege As Tuple(Of TextBox, String)() = {
            Tuple.Create(txtZahlungen58V, "Vorschüsse und sonstige Zahlungen (§ 58 Abs. 3 RVG), vorbereitendes Verfahren"),
            Tuple.Create(txtZahlungen58, "Vorschüsse und sonstige Zahlungen (§ 58 Abs. 3 RVG), gerichtliches Verfahren"),
            Tuple.Create(txtVorschuesse47V, "Vorschüsse aus der Staatskasse (§ 47 RVG), vorbereitendes Verfahren"),
            Tuple.Create(txtVorschuesse47, "Vorschüsse aus der Staatskasse (§ 47 RVG), gerichtliches Verfahren"),
            Tuple.Create(txtBeratungshilfeV, "Gebühren für Beratungshilfe, vorbereitendes Verfahren"),
            Tuple.Create(txtBeratungshilfe, "Gebühren für Beratungshilfe, gerichtliches Verfahren"),
            Tuple.Create(txtVorBetrag, "Gebühr VV 4100/5100 im vorangegangenen Verfahren")}
        ' Fields are checked in list order; only the first invalid one is reported and focused.
        For Each e1 In listBetraege
            If frmPKHAntrag.Betrag_lesen(e1.Item1) Is Nothing Then
                Fehler("Bitte tragen Sie bei """ & e1.Item2 &
                       """ einen gültigen Betrag ein (oder lassen Sie das Feld leer).",
                       e1.Item1)
                Exit Sub
            End If
        Next
        If chkHaft.Checked Then
            ' Only the dates are compared, so times of day are ignored and a single-day detention
            ' (same start and end) passes.
            If dtpHaftBis.Value.Date < dtpHaftVon.Value.Date Then
                Fehler("Das Ende der Haft liegt vor dem Beginn.", dtpHaftBis)
                Exit Sub
            End If
        End If
        If Not (optVorNicht.Checked OrElse optVorBetrag.Checked) Then
            Fehler("Bitte geben Sie an, ob in einem vorangegangenen Straf-/Bußgeldverfahren " &
                   "die Gebühr" & vbCrLf & "VV 4100/5100 entstanden ist.",
                   optVorNicht)
            Exit Sub
        ElseIf optVorBetrag.Checked Then
            ' The loop above already made sure this field parses, so CDec does not get Nothing
            ' here; zero or negative amounts are rejected.
            If CDec(frmPKHAntrag.Betrag_lesen(txtVorBetrag)) <= System.Decimal.Zero Then
                Fehler("Bitte geben Sie den Betrag der Gebühr VV 4100/5100 an.",
                       txtVorBetrag)
                Exit Sub
            End If
        End If
        'Daten sammeln
        Daten.Taetigkeit = txtTaetigkeit.Text.Trim
        Daten.Haft = chkHaft.Checked
        ' Nothing for a Date is Date.MinValue, the same marker the Load handler turns into today,
        ' so an unchecked detention round-trips as unset.
        Daten.HaftVon = If(chkHaft.Checked, dtpHaftVon.Value.Date, Nothing)
        Daten.HaftBis = If(chkHaft.Checked, dtpHaftBis.Value.Date, Nothing)
        Daten.Versicherung7001 = chkVersicherung7001.Checked
        Daten.Zahlungen58V = CDec(frmPKHAntrag.Betrag_lesen(txtZahlungen58V))
        Daten.Zahlungen58G = CDec(frmPKHAntrag.Betrag_lesen(txtZahlungen58))
        Daten.Vorschuesse47V = CDec(frmPKHAntrag.Betrag_lesen(txtVorschuesse47V))
        Daten.Vorschuesse47G = CDec(frmPKHAntrag.Betrag_lesen(txtVorschuesse47))
        Daten.BeratungshilfeV = CDec(frmPKHAntrag.Betrag_lesen(txtBeratungshilfeV))
        Daten.BeratungshilfeG = CDec(frmPKHAntrag.Betrag_lesen(txtBeratungshilfe))
        ' The check above guarantees one option is selected here, so only 1 or 2 is ever stored.
        Daten.Vorverfahren = If(optVorNicht.Checked, 1, 2)
        Daten.VorverfahrenBetrag =
            If(optVorBetrag.Checked, CDec(frmPKHAntrag.Betrag_lesen(txtVorBetrag)),
               System.Decimal.Zero)
        Daten.Begruendung = txtBegruendung.Text.Trim
        'Wichtig: Dialogresultat angeben!
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
