Imports System.IO

Module modVariablen
    'Prozessvariablen
    Public dblUmsatzsteuersatz As Double
    Public dblKopiekosten As Double
    Public dblKopienBis50, dblKopienUeber50 As Double
    Public dblKopienBis50_farbig, dblKopienUeber50_farbig As Double
    Public dblDateiversendungskosten As Double
    Public dblDateiversendungskosten_2013 As Double
    Public dblDatentraeger_2013 As Double
    Public dblDateiversendung As Double
    Public dbl7001_Post As Double
    Public dbl7003 As Double
    Public dblFahrtkostenRA As Double 'FAHRTKOSTEN DES RECHTSANWALTES
    Public dblAndereVerkehrsmittel As Double
    Public dblAbwesenheitsgeld As Double
    Public dblAbwesenheitsgeldSumme As Double
    Public dbl7005_1 As Double 'Tage- und Abwesenheitsgeld
    Public dbl7005_2 As Double 'Tage- und Abwesenheitsgeld
    Public dbl7005_3 As Double 'Tage- und Abwesenheitsgeld
    Public dbl7005_1_2013 As Double 'Tage- und Abwesenheitsgeld
    Public dbl7005_2_2013 As Double 'Tage- und Abwesenheitsgeld
    Public dbl7005_3_2013 As Double 'Tage- und Abwesenheitsgeld
    Public dbl7003_2021 As Double
    Public dbl7005_1_2021 As Double 'Tage- und Abwesenheitsgeld
    Public dbl7005_2_2021 As Double 'Tage- und Abwesenheitsgeld
    Public dbl7005_3_2021 As Double 'Tage- und Abwesenheitsgeld
    Public dbl7006 As Double
    Public dblVersicherungsbeitraege As Double
    Public dblSonstigesSteuerpflichtig As Double
    Public dblSonstigesNichtSteuerpflichtig As Double
    Public dblAuslagenSteuerpflichtig As Double
    Public strAuslagenSteuerpflichtig As String
    Public strAuslagenNichtSteuerpflichtig As String
    Public intPauschale_Ermittlungsverfahren As Integer 'Nummer des Gebührentatbestandes
    Public intPauschale_Hauptverfahren As Integer 'Nummer des Gebührentatbestandes
    Public bolPauschale_Ermittlungsverfahren As Boolean
    Public dbl7001_E_Post As Double
    Public dblAktuelleSumme_Hauptverfahren As Double
    Public dblAktuelleSumme_Ermittlungsverfahren As Double
    Public intGrundgebuehrenzaehler As Integer
    Public intGebuehrenAnzahl As Integer
    Public dblUntergrenzeWechsel As Double
    Public dblObergrenzeWechsel As Double

    'Funktionsvariablen
    'für "Wert ermitteln_RVG" "WertGebuehr"
    Public dblPflichtverteidigerWechsel As Double
    ''' <summary>
    ''' bolPflichtverteidiger and bolPKH choose the table column in Tabelle49_anwenden and
    ''' Gebuehr_ermitteln_PKH.
    ''' </summary>
    Public bolPflichtverteidiger As Boolean
    Public bolPKH As Boolean
    ''' <summary>
    ''' Divides the amount in Gebuehr_ermitteln_PKH before the lookup and is multiplied back in
    ''' afterwards.
    ''' </summary>
    Public dblGebuehrensatz As Double
    ''' <summary>
    ''' Both fee lookups write their result here. A missing table or a lookup error sets it to 0.
    ''' </summary>
    Public dblWertGebuehr As Double
    Public dblWert As Double 'Wert des Gegenstandes in Euro
    Public strBegruendung As String 'Begründung von Einzel- und Mittelgebühren
    Public strBegruendungSonstiges As String
    Public intGebuehrennummer As Integer

    Public dblAktuelleSumme As Double 'Summe der bis zur Position plus Grundposition angefallenen Fälligkeiten
    Public dblSumme As Double 'Summe aller anfallenden Fälligkeiten
    Public dblVerguetungsvereinbarungSumme As Double
    Public dblVerguetungsvereinbarungZeit As Double
    Public dblVerguetungsvereinbarungPauschal As Double
    Public dblVerguetungsvereinbarungAuslagen As Double
    Public dblVorschuss As Double
    Public dblVorschuss_Summe As Double

    Public dblUmsatzsteuer As Double

    Public Kuerzel As String
    Public Adresse As String
    Public Briefanrede As String

    'Rechnung
    Public GeschaeftszeichenR As String
    Public bolRechnungsnummerautomatisch As Boolean
    Public RechnungsnummerR As String
    Public RechnungstextR As String
    Public GebuehrentextR As String
    Public GebuehrensummeR As Double
    Public strRechnungsnummer As String
    ''' <summary>
    ''' Declared as Short, so it holds at most 32767.
    ''' </summary>
    Public intRechnungsZahl As Short

    ' Geschäftszeichen des Empfängers für die E-Rechnung
    Public strGeschaeftszeichenEmpfaenger As String

#Region "Pfade"
    Public strPfadQuanoBexLocal As String
    Public strStrafkostenSystem As String
    Public strRechnungsnummerpfad As String 'Rechnungsnummer
    Public strStrafkostenProgrammPfad As String
    Public strStrafkostenRechnungsPfad As String
    Public strERechnungsPfad As String
    Public strZeiterfassungPfad As String
    Public strPfadMusterrechnung As String

    Public strStrafkostenVorlagenPfad As String
    Public strStrafkostenDocPfad As String
    Public strStrafkostenAllgemeinPfad As String
    Public strAdressprogrammPfad As String
    Public strZivFamPfad As String

    ''' <summary>
    ''' Pfad für Programmrechnungen bestimmen. Bei Bedarf anlegen. Ggf. Rückgabe des Rechnungspfads
    ''' </summary>
    Public Function Pfad_Programmrechnungen() As String
        ' Path.Combine runs before the Try, so a Nothing base path raises to the caller instead of
        ' falling back.
        Dim strPfadProgrammrechnungen As String = Path.Combine(strStrafkostenRechnungsPfad, "Programmrechnungen") & "\"
        Try
            ' CreateDirectory does nothing if the folder already exists, so repeated calls return
            ' the same path.
            System.IO.Directory.CreateDirectory(strPfadProgrammrechnungen)
        Catch ex As Exception
            ' The fallback is returned as stored, without the trailing backslash the normal path
            ' gets.
            Return strStrafkostenRechnungsPfad
        End Try
        Return strPfadProgrammrechnungen
    End Function

    ''' <summary>
    ''' Erstellt den Pfad, unter dem E-Rechnungsdateien nach Jahr gespeichert werden.
    ''' </summary>
    ''' <param name="intJahr">Jahreszahl gemäß Rechnungsdatum.</param>
    ''' <returns>Rückgabewert ist der vollständige Pfad, z.B. C:\Users\user\...\QuanoBexRVG\ERechnungen\2023\</returns>
    Public Function Pfad_ERechnungen(intJahr As Integer) As String
        ' Pfad zur Ablage unter der Jahreszahl als Ordner
        Dim pfad_danach = Path.Combine(strERechnungsPfad, intJahr) & "\"
        ' The year becomes a folder name, e.g. 2023 gives ...\2023\. With no Try here, a failure
        ' to create the folder propagates to the caller.
        System.IO.Directory.CreateDirectory(pfad_danach)
        Return pfad_danach
    End Function
#End Region

    'Zeiterfassung
    Public strAnfang As String
    Public strEnde As String
    Public decSchrittweite As Decimal
    Public decStundensatz As Decimal
    Public intOutlook As Integer
    Public strAuswahlTextverarbeitung As String
    Public intMandatSync As Integer
    ''' <summary>
    ''' Year of the fee table. It selects the folder RVG_&lt;intRVG&gt; in the fee lookups and the
    ''' 2021 and 2025 thresholds for the minimum and flat fees.
    ''' </summary>
    Public intRVG As Integer
    Public strVorlage As String

    Public bolGebuhrenrahmen_Ausblenden As Boolean

    'Abmessung
    Public intLinks As Integer
    Public intBreite As Integer
    Public intHoehe As Integer
    Public intSplitter As Integer
    Public intOben As Integer
    Public intMaximiert As Integer

    Public WordApp As Object

    'Zwischenrechnungen
    Public bolCursor As Boolean
    Public bolVorschau As Boolean

    'Vorlagen
    Public strTitel, strVorname, strNachname As String
    Public str_MV_Allgemein, str_MV_AktuelleMandate, str_MV_AktuellesMandat, str_MV_AktuellesMandatName, str_MV_ArchivierteMandate As String

    Public dblMandatsuebergabeBetrag As Double
    Public bolAbbruch As Boolean
    Public bolUpdateManuell As Boolean

    ' Die Kontaktparameter für die e-Rechnung
    Public strKaeuferName As String = ""
    Public strKaeuferNachVorname As String = ""
    Public strKaeuferStrasse As String = ""
    Public strKaeuferPLZ As String = ""
    Public strKaeuferOrt As String = ""

    ''' <summary>
    ''' These defaults are evaluated once, when the module is first used. A session running past
    ''' midnight keeps the earlier dates, and the due date stays 14 days after that first day.
    ''' </summary>
    Public dtLeistungsdatumVon As Date = Date.Today
    Public dtLeistungsdatumBis As Date = Date.Today
    Public dtFaelligkeit As Date = Date.Today.AddDays(14)

    ' Die ZUGFeRD-Parameter für die E-Rechnung
    Public ZF_Name As String = ""
    Public ZF_Strasse As String = ""
    Public ZF_PLZ As String = ""
    Public ZF_Ort As String = ""
    Public ZF_UStId As String = ""
    Public ZF_Steuernummer As String = ""
    ' Bankverbindungen
    Public ZF_Iban As String = ""
    Public ZF_Bic As String = ""
    Public ZF_KontoInhaber As String = ""
    Public ZF_Kreditinstitut As String = ""

    ' Der Absender für die E-Rechnung, hier der Anwalt, der eingeloggt ist.
    Public ANT_Name As String = ""
    Public ANT_Vorname As String = ""
    Public ANT_Grad As String = ""
    ''' <summary>
    ''' Country code default for the sender. The other sender fields start as empty strings rather
    ''' than Nothing.
    ''' </summary>
    Public ANT_Nation As String = "DE"

    Public strStartknoten As String = ""
End Module
