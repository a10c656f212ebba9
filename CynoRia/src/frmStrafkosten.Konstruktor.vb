' Declares the form's state and its construction and teardown. Billing, settings and application
' objects are built as each form is created. Lookup tables are Shared ReadOnly, so they are built
' once and shared by every instance. Mutable fields start in an unset state: -1 positions, empty
' strings and True start flags. The constructor only runs the designer setup. Dispose releases the
' designer's component container before handing off to the base form.
Imports s2industries.ZUGFeRD

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Billing settings Default
    ''' </summary>
    Public objGebuehren As New clsGebuehren
    ''' <summary>
    ''' Miscellaneous Form functions
    ''' </summary>
    Private Formular As New clsHilfsfunktionen
    ''' <summary>
    ''' Settings after program start
    ''' </summary>
    Private objGrundeinstellungen As New clsGrundeinstellungen
    ''' <summary>
    ''' After program start: true at the beginning
    ''' </summary>
    Private bolProgrammstart As Boolean = True
    ''' <summary>
    ''' Starts True like bolProgrammstart but is a separate field, so each flag can change on its
    ''' own.
    ''' </summary>
    Private bolProgrammstart2 As Boolean = True
    ''' <summary>
    ''' Context menu for explaining the fees in the Explanation field
    ''' </summary>
    Private WithEvents cmsBaum As New ContextMenuStrip
    ''' <summary>
    ''' These custom templates are left in place and eventually included in update
    ''' </summary>
    Private Shared ReadOnly FremdeVorlagen() As String = {"Arbeitsblatt*", "Hinweisblatt*", "Leer.*", "RechnungsvorlageNRW*", "*Antrag HKR*"}
    ''' <summary>
    ''' WithEvents lets methods bind to this item's events with Handles clauses; its caption text is
    ''' fixed here when the form is created.
    ''' </summary>
    Private WithEvents tsmiStartknoten As New ToolStripMenuItem("Beim Programmstart öffnen")
    ''' <summary>
    ''' Also declared WithEvents, so Click handlers can attach by Handles; the caption is a constant
    ''' string set at construction.
    ''' </summary>
    Private WithEvents tsmiStartknotenStandard As New ToolStripMenuItem("Programmstart wie ausgeliefert (Zivilsachen, erster Rechtszug)")
    ''' <summary>
    ''' Starts at -1, which no zero-based list position can equal, so the first comparison with a
    ''' real position always finds a difference.
    ''' </summary>
    Private intRahmenVersion As Integer = -1
    ''' <summary>
    ''' Starts True, so before anything changes it the "with VAT" choice is treated as on.
    ''' </summary>
    Private bolMitUStZuletzt As Boolean = True
    ''' <summary>
    ''' Two-level lookup: an integer key selects an inner dictionary keyed by string. ReadOnly only
    ''' fixes the outer reference; both levels can still gain and lose entries, and the field starts
    ''' empty.
    ''' </summary>
    Private ReadOnly dicAbschnitte As New Dictionary(Of Integer, Dictionary(Of String, clsAbschnitt))
    ''' <summary>
    ''' Maps each section caption to a two-element array: a section number such as "4.1" and a
    ''' one-letter class (A, V, Z or E). Several captions share one pair; "Erster Rechtszug" and
    ''' "Berufung" both give {"4.1", "V"}. The default comparer is ordinal and case-sensitive, so a
    ''' lookup matches only the exact caption, umlauts and suffixes such as " (Bußgeld)" included.
    ''' </summary>
    Private Shared ReadOnly dicListenregeln As New Dictionary(Of String, String()) From {
            {"Allgemeine Gebühren", {"4.1", "A"}},
            {"Vorbereitendes Verfahren", {"4.1", "V"}},
            {"Erster Rechtszug", {"4.1", "V"}},
            {"Berufung", {"4.1", "V"}},
            {"Revision", {"4.1", "V"}},
            {"Wiederaufnahmeverfahren", {"4.1", "V"}},
            {"Zusätzliche Gebühren", {"4.1", "Z"}},
            {"Strafvollstreckung 4200-4203", {"4.2", "V"}},
            {"Strafvollstreckung 4204-4207", {"4.2", "V"}},
            {"Einzeltätigkeiten", {"4.3", "E"}},
            {"Allgemeine Gebühren (Bußgeld)", {"5.1", "A"}},
            {"Verfahren vor der Verwaltungsbehörde", {"5.1", "V"}},
            {"Verfahren vor dem Amtsgericht", {"5.1", "V"}},
            {"Verfahren über die Rechtsbeschwerde", {"5.1", "V"}},
            {"Zusätzliche Gebühren (Bußgeld)", {"5.1", "Z"}},
            {"Einzeltätigkeiten (Bußgeld)", {"5.2", "E"}},
            {"Internationale Rechtshilfe in Strafsachen", {"6.1", "V"}},
            {"Allgemeine Gebühren - Teil 6", {"6.2", "A"}},
            {"Außergerichtliches Verfahren - Teil 6", {"6.2", "V"}},
            {"Erster Rechtszug - Teil 6", {"6.2", "V"}},
            {"Zweiter Rechtszug - Teil 6", {"6.2", "V"}},
            {"Dritter Rechtszug - Teil 6", {"6.2", "V"}},
            {"Zusatzgebühr - Teil 6", {"6.2", "Z"}},
            {"Freiheitsentziehung erstmalig", {"6.3", "V"}},
            {"Freiheitsentziehung sonstige", {"6.3", "V"}},
            {"WBO Truppendienstgericht", {"6.4", "V"}},
            {"WBO Bundesverwaltungsgericht", {"6.4", "V"}},
            {"Einzeltätigkeiten und Disziplinarmaßnahmen", {"6.5", "E"}}
        }
    ''' <summary>
    ''' Maps a fee number to the numbers it is tied to. Each 41xx key maps to a pair below it;
    ''' "4110" and "4111" both give {"4108", "4109"}. Keys with the "4140/" prefix mirror the plain
    ''' ones with the same prefix on their values. The 62xx keys map to a single number; "6205"
    ''' gives {"6204"}. Value arrays therefore hold one or two elements, and reading index 1 needs a
    ''' length check.
    ''' </summary>
    Private Shared ReadOnly dicLaengenzuschlag As New Dictionary(Of String, String()) From {
            {"4110", {"4108", "4109"}},
            {"4111", {"4108", "4109"}},
            {"4116", {"4114", "4115"}},
            {"4117", {"4114", "4115"}},
            {"4122", {"4120", "4121"}},
            {"4123", {"4120", "4121"}},
            {"4128", {"4126", "4127"}},
            {"4129", {"4126", "4127"}},
            {"4134", {"4132", "4133"}},
            {"4135", {"4132", "4133"}},
            {"4140/4110", {"4140/4108", "4140/4109"}},
            {"4140/4111", {"4140/4108", "4140/4109"}},
            {"4140/4116", {"4140/4114", "4140/4115"}},
            {"4140/4117", {"4140/4114", "4140/4115"}},
            {"4140/4122", {"4140/4120", "4140/4121"}},
            {"4140/4123", {"4140/4120", "4140/4121"}},
            {"6205", {"6204"}},
            {"6206", {"6204"}},
            {"6209", {"6208"}},
            {"6210", {"6208"}},
            {"6213", {"6212"}},
            {"6214", {"6212"}}
        }
    ''' <summary>
    ''' Contains common value for multiple selections
    ''' </summary>
    Private dblGemeinsamerWert As Double = 0
    ''' <summary>
    ''' All Menu items that need enabled updates
    ''' </summary>
    Private ReadOnly lstHauptleisteTexte As New List(Of ToolStripItem)
    ''' <summary>
    ''' Fee if only Main case regarded
    ''' </summary>
    Private dblMusterHaupt As Double = 0
    ''' <summary>
    ''' Extra Fee for every other selected item
    ''' </summary>
    Private dblMusterMehr As Double = 0
    ''' <summary>
    ''' Which tips should not be indicated
    ''' </summary>
    Private ReadOnly setHinweiseAus As New HashSet(Of String)
    ''' <summary>
    ''' minimal size, preventing controls from being invisible
    ''' </summary>
    Private szFensterMinimum As Size = Size.Empty
    ''' <summary>
    ''' One ToolTip per form instance, created with the form rather than by the designer.
    ''' </summary>
    Private ReadOnly ttAdressbuch As New ToolTip
    ''' <summary>
    ''' Address of Client
    ''' </summary>
    Private strEmpfaengerAdressId As String = ""
    ''' <summary>
    ''' Each entry is "caption|key", to be split at the '|'. The '&amp;' marks the menu mnemonic by
    ''' the WinForms convention. "S&amp;trafsachen ...|Straf" gives a caption reached with Alt+T and
    ''' the key "Straf". Captions and keys are fixed here and shared by all instances.
    ''' </summary>
    Private Shared ReadOnly MusterGebiete As String() = {
        "&Zivil- und Familiensachen ...|Zivil",
        "S&ozialsachen ...|Sozial",
            "S&trafsachen ...|Straf",
        "&Bußgeldsachen ...|Bußgeld"
    }
    ''' <summary>
    ''' PKH-Antrag object
    ''' </summary>
    Friend objPKHAntrag As clsPKHAntrag = New clsPKHAntrag
    ''' <summary>
    ''' Friend like objPKHAntrag, so code elsewhere in the assembly can reach it; a fresh instance
    ''' is created with each form.
    ''' </summary>
    Friend objPVAntrag As clsPVAntrag = New clsPVAntrag
    ''' <summary>
    ''' ReadOnly fixes only the reference; the panel is created with the form and not by the
    ''' designer.
    ''' </summary>
    Private ReadOnly pnlBand As New LawFensterband
    ''' <summary>
    ''' Built in code with the form; ReadOnly keeps the same Panel for the form's lifetime.
    ''' </summary>
    Private ReadOnly pnlEndbetrag As New Panel
    ''' <summary>
    ''' Icon button pool
    ''' </summary>
    Friend Shared ReadOnly IconTabelle As String() = {
        "ToolStripButtonNeu" & "|" & "Neu" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripButtonOeffnen" & "|" & "Oeffnen" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripButtonSpeichern" & "|" & "Speichern" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripDropDownMuster" & "|" & "Muster" & "|" & "Muster" & "|" & "20" & "|" & "1",
        "ToolStripMenuItemMusterOeffnen" & "|" & "MusterOeffnen" & "|" & "Muster" & "|" & "16" & "|" & "1",
        "ToolStripMenuItemMusterSpeichern" & "|" & "MusterSpeichern" & "|" & "Muster" & "|" & "16" & "|" & "1",
        "ToolStripButtonRechnung" & "|" & "Rechnung" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripButtonERechnungen" & "|" & "ERechnung" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripButtonAdressherkunft" & "|" & "Adresse" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripButtonTextbausteinverwaltung" & "|" & "Textbausteine" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "tsBriefkopfBearbeiten" & "|" & "Briefkopf" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripDropDownButtonVorlageAender" & "|" & "DokumentText" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripButtonMandatsverwaltung" & "|" & "Mandat" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripEinstellungen" & "|" & "Einstellungen" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripButtonHilfe" & "|" & "Hilfe" & "|" & "Normal" & "|" & "20" & "|" & "1",
        "ToolStripButtonRVG" & "|" & "Kalender" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "tslblGemeinsamerWert" & "|" & "Wert" & "|" & "Normal" & "|" & "22" & "|" & "0",
        "ts_Rechnung_loeschen" & "|" & "Loeschen" & "|" & "Rot" & "|" & "16" & "|" & "1",
        "ts_Rechnung_NachOben" & "|" & "NachOben" & "|" & "Normal" & "|" & "16" & "|" & "1",
        "ts_Rechnung_NachUnten" & "|" & "NachUnten" & "|" & "Normal" & "|" & "16" & "|" & "1",
        "ts_Rechnung_Erniedrigen" & "|" & "Erniedrigen" & "|" & "Normal" & "|" & "16" & "|" & "1",
        "ts_Rechnung_Erhoehen" & "|" & "Erhoehen" & "|" & "Normal" & "|" & "16" & "|" & "1",
        "ts_Rechnung_Anrechnung" & "|" & "Anrechnung" & "|" & "Normal" & "|" & "16" & "|" & "1",
        "ts_Rechnung_Auftraggeber" & "|" & "Auftraggeber" & "|" & "Normal" & "|" & "16" & "|" & "1",
        "ts_Rechnung_Begruendung" & "|" & "Begruendung" & "|" & "Normal" & "|" & "16" & "|" & "1",
        "ToolStripMenuItemNeu" & "|" & "Neu" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemOeffnen" & "|" & "Oeffnen" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemMusterrechnung" & "|" & "MusterOeffnen" & "|" & "Muster" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemERechnungen" & "|" & "ERechnung" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemSpeichernRechnung" & "|" & "Speichern" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemSpeichernUnter" & "|" & "SpeichernUnter" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemSpeichernMusterrechnung" & "|" & "MusterSpeichern" & "|" & "Muster" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemBeenden" & "|" & "Beenden" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemAusschneiden" & "|" & "Ausschneiden" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemKopieren" & "|" & "Kopieren" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemEinfügen" & "|" & "Einfuegen" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemStandardbriefkopf_Menue" & "|" & "Rechnung" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemRechnungInGeoeffnetesDokument_Menue" & "|" & "InDokument" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemVorschau_Menue" & "|" & "Vorschau" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemMandatsverwaltung" & "|" & "Mandat" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemPKHAntrag_Menue" & "|" & "Antrag" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemAdressherkunft" & "|" & "Adresse" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemTextbausteinverwaltung" & "|" & "Textbausteine" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemEinstellungen" & "|" & "Einstellungen" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemPfadeinstellungen" & "|" & "Pfade" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemVorlageBearbeiten" & "|" & "Briefkopf" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemVorlageAuswaehlen" & "|" & "BriefkopfWahl" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemRVGVersionAuswaehlen" & "|" & "Kalender" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemInhalt" & "|" & "Hilfe" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "SearchToolStripMenuItem" & "|" & "Update" & "|" & "Normal" & "|" & "16" & "|" & "0",
        "ToolStripMenuItemInfo" & "|" & "Info" & "|" & "Normal" & "|" & "16" & "|" & "0"}
    ''' <summary>
    ''' Starts empty and holds no folder until one is assigned.
    ''' </summary>
    Private strMusterOrdnerZuletzt As String = ""
    ''' <summary>
    ''' displays tooltips next to the gesamt value
    ''' </summary>
    Private ReadOnly ttRechnungGesamt As New ToolTip
    ''' <summary>
    ''' first line of the amount
    ''' </summary>
    Private strGesamtZeile1 As String = ""
    ''' <summary>
    ''' second line of the amount
    ''' </summary>
    Private strGesamtZeile2 As String = ""
    ''' <summary>
    ''' loaded information about what is to be saved and restored in which form
    ''' </summary>
    Private ReadOnly lstAngelegenheiten As New List(Of clsAngelegenheitStand)
    ''' <summary>
    ''' later changed titles in the form
    ''' </summary>
    Private ReadOnly dicKnotentitel As New Dictionary(Of String, String)
    ''' <summary>
    ''' Environment.TickCount counts milliseconds since system start. Subtracting 10000 backdates
    ''' the stored tick by ten seconds. If the form is created at tick 500000, the field holds
    ''' 490000, and an elapsed check (TickCount minus this field) already reads 10000 at start. A
    ''' wait of up to ten seconds therefore counts as passed right away.
    ''' </summary>
    Private intLetzterWechsel As Integer = Environment.TickCount - 10000
    ''' <summary>
    ''' -1 stands for no tab chosen yet, since tab indices start at 0.
    ''' </summary>
    Private intReiterKontext As Integer = -1
    ''' <summary>
    ''' Starts at -1, below any zero-based index, so the first real output selection always differs
    ''' from it.
    ''' </summary>
    Private intAusgabeVorher As Integer = -1
    ''' <summary>
    ''' File name attachment, if present
    ''' </summary>
    Private strAktuelleDatei As String = ""
    ''' <summary>
    ''' Starts empty; it holds a title only once one is assigned.
    ''' </summary>
    Private strFenstertitel As String = ""

    ''' <summary>
    ''' VB runs field initializers after the implicit base constructor and before this body. Every
    ''' field above therefore exists when InitializeComponent runs, including the WithEvents menu
    ''' items and cmsBaum.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' With Just My Code enabled, the debugger treats this method as non-user code and steps over
    ''' it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component container
        ' throws.
        Try
            ' disposing is False on a finalizer call, when managed objects must not be touched.
            ' components is Nothing when the designer created no container-tracked component, so
            ' both checks are needed.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposes every component the designer added to the container, in one call.
                components.Dispose()
            End If
        Finally
            ' Lets the Form base class release its window handle and child controls; it receives
            ' the same disposing flag so it can tell the two call paths apart.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
