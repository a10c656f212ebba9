Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports s2industries.ZUGFeRD.PDF
Imports System.Xml.XPath
Imports Microsoft.VisualBasic.ApplicationServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tsBriefkopfBearbeiten As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButtonVorlageAender As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripComboBoxVorlageAendern As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents SearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemVorlageAuswaehlen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonUSteuersatz As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemUStTitel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparatorUSt1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemUSt19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemUSt16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemUStKlein As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemUStAusland As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparatorUSt2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemUStEinstellungen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tslblUSt As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblSonstigeAuslagenNichtSteuerpflichtig As System.Windows.Forms.Label
    Friend WithEvents lblKaeufer_PLZ As System.Windows.Forms.Label
    Friend WithEvents lblKaeufer_Strasse As System.Windows.Forms.Label
    Friend WithEvents lblKaufer_name As System.Windows.Forms.Label
    Friend WithEvents lblKaeufer_Ort As System.Windows.Forms.Label
    Friend WithEvents txtKaeufer_Ort As System.Windows.Forms.TextBox
    Friend WithEvents txtKaeufer_PLZ As System.Windows.Forms.TextBox
    Friend WithEvents txtKaeufer_Strasse As System.Windows.Forms.TextBox
    Friend WithEvents txtKaeufer_Name As System.Windows.Forms.TextBox
    Friend WithEvents lblFaelligkeit As System.Windows.Forms.Label
    Friend WithEvents dtpLeistungsdatumBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpLeistungsdatumVon As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblLeistungsdatumVon As System.Windows.Forms.Label
    Friend WithEvents dtpFaelligkeit As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdFaellig_plus14 As LawSchaltflaeche
    Friend WithEvents chkLeistungszeitraum As System.Windows.Forms.CheckBox
    Friend WithEvents cmdFaellig_plus21 As LawSchaltflaeche
    Friend WithEvents cmdFaellig_plus1Monat As LawSchaltflaeche
    Friend WithEvents txtGeschaeftszeichzenEmpfaenger As System.Windows.Forms.TextBox
    Friend WithEvents lblGeschaeftszeichenEmpfaenger As System.Windows.Forms.Label
    Friend WithEvents txtKaeufer_Vorname As System.Windows.Forms.TextBox
    Friend WithEvents lblVorname As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents optPKH As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Boolean fields start as False and Integer and Double fields start as 0 before any
    ''' constructor code runs, so every flag here begins cleared.
    ''' </summary>
    Private bolGrundeinstellungen As Boolean
    Private bolFensterGesetzt As Boolean

#Region "Baum"
    'Baum-Kontextmenü ohne Designer
    Private Const STANDARD_STARTLISTE As String = "Erster Rechtszug - Teil 3"
    'Element des Rechtsklicks
    Private ndBaumRechtsklick As System.Windows.Forms.TreeNode
    'Fremde Vorlagen (bei Bearbeitung nicht für .user speichern)
    'verhindern, dass der Baum Dauerfeuer gibt
    Private bolBaumDoppelklick As Boolean
#End Region

#Region "Rahmengebühren"
    'Für die Gruppenköpfe
    Private fntSondereintrag As System.Drawing.Font
    'Gruppentrenner markieren
    Private Const GRUPPENKOPF As String = "Gruppenkopf"

    'Zugehörigkeit zu den Rahmengebühren als Dictionary: Gruppe gesetzt
    Private dicRahmengebuehr As Dictionary(Of String, Boolean)

    'Einsteigerhinweis, ob die Rahmengebühr verändert wurde

    ''' <summary>
    ''' A Font holds GDI+ resources. When this field is replaced, the old font should be disposed,
    ''' but not while a control still draws with it.
    ''' </summary>
    Private fntGruppenkopf As System.Drawing.Font
#End Region

    'Abschnitte

#Region "Listengebühren"
    'Dictionary: Listengebühr, ihre Bestandteile (als Array)
    'Dictionary: Zuschlagsgebühr, ihre Liste (als Array)
#End Region

#Region "Beträgeanordnungen: gemeinsamer Streitwert"
    ''' <summary>
    ''' The text tells the user that fees standing next to a fee agreement are neither calculated
    ''' nor saved, so calculation and saving must keep to that. vbNewLine splits it into two lines,
    ''' and the whole expression is a compile-time constant.
    ''' </summary>
    Private Const HINWEIS_GEBUEHREN_NEBEN_VEREINBARUNG As String = "In dieser Angelegenheit stehen Gebühren neben einer Vergütungsvereinbarung." &
                                                                   vbNewLine & "Die Gebühren werden nicht berechnet und nicht gespeichert; es gilt die Vereinbarung."

    'Gemeinsamer Wert bei Beträgeanordnungen

    'Enable-Wechsel des Werts auslösen
    Private bolBandAnpassung As Boolean

    'Hinweis beim Gemeinsamen Wert
    Private Const WERT_HINWEIS As String = "gilt für alle Wertgebühren dieser Angelegenheit"
#End Region

#Region "Hauptleiste"
    Private bolHauptleisteAnpassung As Boolean
    'Für die Leiste
    'Ablageort für die Eingaben
    'Zwischenspeicherort
    Private bolMusterwerteOffen As Boolean
    'beim Speichern die Werte erfassen
    Private bolMusterSpeichern As Boolean
#End Region

    'Konstanten, um besser lesbar über die Spalten zu iterieren
    Private Const SPALTE_TEXT As Integer = 0
    ''' <summary>
    ''' SPALTE_TEXT to SPALTE_BETRAG address the columns by position, 0 to 4. Adding, removing or
    ''' moving a column ahead of one of them shifts that position, so these values must be changed
    ''' along with it.
    ''' </summary>
    Private Const SPALTE_GEBUEHR As Integer = 1
    Private Const SPALTE_SATZ As Integer = 2
    Private Const SPALTE_WERT As Integer = 3
    Private Const SPALTE_BETRAG As Integer = 4

    'GridView: minimale und maximale Breite der Gebühren-Spalte
    Private Const GEBUEHR_SPALTE_MIN As Integer = 280
    ''' <summary>
    ''' Together with GEBUEHR_SPALTE_MIN this gives the range 280 to 450 for the width of the
    ''' Gebühren column. MIN must stay at or below MAX, otherwise no width satisfies both bounds.
    ''' </summary>
    Private Const GEBUEHR_SPALTE_MAX As Integer = 450
    'Spaltenbreite anpassen (durch Splitter deaktivieren)
    Private bolSpalteAnpassen As Boolean

#Region "Hinweise"
    'Maximal drei Hinweise zeitlich hintereinander anzeigen
    Private Const MAX_HINWEISE As Integer = 3
    'Hinweise deaktivieren
    '(temporäre) Abschaltung beim Programmstart
    Private bolHinweiseAktiv As Boolean
#End Region

#Region "Einsteiger"
    'Einsteiger-Modus aktiv
    Private bolEinsteigerAn, bolEinsteigerSitzungAus As Boolean
    'Einsteiger-Modus an: Liste gewählt
    Private bolEinsteigerListeGewaehlt As Boolean
    'Einsteiger-Modus: Einsteigen abgeschlossen
    Private bolEinsteigerBegonnen As Boolean
    'Einsteiger-Modus: Aufzählliste schon einmal durchgegangen
    Private bolEinsteigerDurchgangFertig As Boolean
    'Einsteigerhilfen
    Private Const EINSTEIGER_TITEL As String = "QuanoBex RVG premium: Einsteiger-Modus"
    Private bolHinweisDurchEinsteiger As Boolean
    'Ursprüngliche Beschreibung in der Leiste beim Einsteiger-Modus
    Private strBeschreibungSchritt2, strTextReduzieren, strTextErhoehen As String
    'Objektzugriffe bei Einsteigerbeginn sperren
    Private bolLeisteAnpassen As Boolean
#End Region

    'Nach dem Ziehen einer Adresse
    Private bolAnrechnungAbgleich As Boolean
    'Basis der Pauschale
    Private dblPauschalenbasis As Double
    'zum Einklappen Mindestgröße des Fensters merken

    Friend WithEvents opt104ZPO As System.Windows.Forms.RadioButton
    Friend WithEvents opt106ZPO As System.Windows.Forms.RadioButton
    Friend WithEvents opt126ZPO As System.Windows.Forms.RadioButton
    Friend WithEvents opt55RVGPKHVorschuss As System.Windows.Forms.RadioButton

    Private bolEmpfaengerIntern As Boolean
    ''' <summary>
    ''' This field has three states: Nothing, True and False. An If test treats Nothing like False,
    ''' so code that must tell "not set" apart from False has to check HasValue first.
    ''' </summary>
    Private bolBriefanredeManuellDatei As Boolean?
    Private bolLayoutEingerichtet As Boolean
    Private bolDesignAngewendet As Boolean
    ''' <summary>
    ''' Bitmaps hold GDI+ resources. When one of these fields is replaced, the old bitmap should be
    ''' disposed, but not while a control or grid cell still shows it.
    ''' </summary>
    Private bmpAnrechnung As System.Drawing.Bitmap
    Private bmpAnrechnungMoeglich As System.Drawing.Bitmap
    ''' <summary>
    ''' This is not the same field as bolSpalteAnpassen declared above; the two names differ by one
    ''' letter.
    ''' </summary>
    Private bolSpaltenAnpassen As Boolean
    Private intVerguetungskarteBreite As Integer
    Private intTaktBestaetigt As Integer
    ''' <summary>
    ''' The trailing space is part of the constant, so anything appended comes after it. Trimming
    ''' the text changes every identifier built from it.
    ''' </summary>
    Private Const DATEIKENNUNG As String = "QuanoBex RVG premium: Version "
    Private intAktiveAngelegenheit As Integer
    Private bolReiterWechsel As Boolean

    ''' <summary>
    ''' Win32 AllowSetForegroundWindow lets the given process bring its window to the front. The
    ''' call succeeds only while this process may set the foreground window itself. A False result
    ''' leaves the other window in the background and raises no exception. The Integer argument
    ''' carries the 32-bit process id, and the empty body never runs because the call goes to
    ''' user32.dll.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="AllowSetForegroundWindow")>
    Private Shared Function AllowSetForegroundWindow(ByVal intProzess As Integer) As Boolean
    End Function
End Class
