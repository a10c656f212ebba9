' Prepares the fee form when it opens. At program start it first shows a licence dialog that can
' end the program. It then builds the table, controls, layout and design, and reads fees, the tree
' view, text blocks and templates. Finally it sets the default options and a first automatic
' invoice number. The shared flag bolAbbruch is checked after the reading steps, so any step that
' sets it closes the form with a message. RVG_Felder_einstellen matches the copy and file fields
' to the RVG version held in intRVG.
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports s2industries.ZUGFeRD
Imports s2industries.ZUGFeRD.PDF

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    Private Sub frmStrafkosten_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        '-------------------------------------------------------------
        ' Fenster laden
        '-------------------------------------------------------------

        Dim objVerzeichnisse As New clsGrundeinstellungen
        Dim objEinstellungen As New clsGrundeinstellungen

        ' Cleared first so the check after the reading steps only reflects problems found during
        ' this load.
        bolAbbruch = False

        Dim bolKonstanten As Boolean = objVerzeichnisse.Konstanten_festlegen()


        '0.00 Setup
        If bolProgrammstart = True Then
            ' Only a licence or the start of the trial lets the program go on; any other way out
            ' of frmDemo ends it here.
            If My.Forms.frmDemo.ShowDialog(Me) <> DialogResult.OK Then bolAbbruch = True : Me.Close() : Return
            ' Cleared so the dialog is not shown again if the form loads a second time.
            bolProgrammstart = False
        End If

        '1.00 Formular einstellen


        '2.00 Tabelle
        Call Gebuehrentabelle_einrichten()


        Call Bedienung_einrichten()

        Call Layout_einrichten()
        Call Design_anwenden()

        Call Position_anpassen(20)


        objNeuGebuehren = objGebuehren.GebuehrenLesen


        '4.00 Treeview einlesen und einstellen
        Call tv_Einlesen()

        '5.00 Textbausteine einlesen 
        Call Textbausteine_einlesen()

        '6.00 Vorlagen einlesen 
        Call loadVorlagen()

        ' If any earlier step set the flag, the form closes here, before defaults or the invoice
        ' number are set.
        If bolAbbruch = True Then
            MsgBox("Notwendige Systemdateien wurden entfernt bzw. nicht gefunden. " & vbNewLine & "Bitte korrigieren Sie den Pfad zu den Rechnungsdateien entsprechend." & vbNewLine & "Ggf. ist eine Neuinstallation notwendig.", MsgBoxStyle.Critical, "QuanoBex RVG premium - Programmstart")
            Me.Close()
            Return
        End If
        optWahlanwalt.Checked = True
        optKeineVorsteuer.Checked = True
        optRechnung.Checked = True

        ToolStripButtonRVG.Text = "RVG " & intRVG


        Call USt_anzeigen()

        optRNautomatisch.Checked = True
        ' The number is shown before the automatic flag is set, so both match the checked option.
        txtRNautomatisch.Text = Rechnungsnummer_ermitteln()
        bolRechnungsnummerautomatisch = True

        rb7002.Checked = True

        bolPflichtverteidiger = False
        bolPKH = False

        Call Hinweis_Verguetungsart()

        ' The window size is applied only on the first load; later loads keep the user's size.
        If bolFensterGesetzt = False Then
            Formular.Fenstergroesse_setzen(Me)
            bolFensterGesetzt = True
        End If

        'Wenn kein Mandatsverzeichnis existiert, kann die Mandatsverwaltung nicht aufgerufen werden
        If objEinstellungen.strQuanoBexPfad("bdmandate.ini") = "" Then
            ToolStripMenuItemMandatsverwaltung.Enabled = False
        End If

        Call RVG_Felder_einstellen()

        ' DateiOeffnen runs once for each non-empty command-line argument, without the argument
        ' being passed to it. The flag is cleared so later loads do not repeat this.
        If bolProgrammstart2 = True Then
            For Each argument As String In My.Application.CommandLineArgs
                If argument <> "" Then
                    Call DateiOeffnen()
                End If
            Next
            bolProgrammstart2 = False
        End If

    End Sub

    ''' <summary>
    ''' Version 2004 disables the colour-copy fields and the work-step field and hides its hint.
    ''' Versions 2013, 2021 and 2025 enable and show them. Any other intRVG value leaves the
    ''' controls unchanged.
    ''' </summary>
    Private Sub RVG_Felder_einstellen()
        Select Case intRVG
            Case 2004
                txt7000_1a_farbig.Enabled = False
                txt7000_1b_farbig.Enabled = False
                txt7000_1c_farbig.Enabled = False
                txt7000_1d_farbig.Enabled = False
                txtKopienInsgesamt_farbig.Enabled = False
                lblDateiversendung.Text = "Anzahl versandter Dateien"
                txt7000_2_Arbeitsgang.Enabled = False
                lbl7000_2_Hinweis.Visible = False
            Case 2013, 2021, 2025
                txt7000_1a_farbig.Enabled = True
                txt7000_1b_farbig.Enabled = True
                txt7000_1c_farbig.Enabled = True
                txt7000_1d_farbig.Enabled = True
                txtKopienInsgesamt_farbig.Enabled = True
                lblDateiversendung.Text = "Anzahl überlassener /bereitgestellter Dateien"
                txt7000_2_Arbeitsgang.Enabled = True
                lbl7000_2_Hinweis.Visible = True
        End Select
    End Sub

End Class
