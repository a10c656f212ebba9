' Starts the time-recording application: it allows only one running instance, checks a license
' file, reads folder and rate settings, and then runs the main form. A second start does not open
' a window. It posts a broadcast window message, which the first instance can recognise by
' intNachrichtZeigen, and then exits. Einstellungen_lesen must run before the background task
' Vorschlaege_lesen starts, because that task reads the invoice folder and address book paths it
' sets. Both threads share the suggestion list, and every access takes a lock on it. The remaining
' helpers open spreadsheets, prepare the export folder, load activities and keep a per-user person
' name.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Module Programm
    ''' <summary>
    ''' Standard hourly rate from the "Zeithonorar" setting. It stays 0 when the setting is missing
    ''' or cannot be parsed, because TryParse writes 0 on failure.
    ''' </summary>
    Friend decStandardsatz As Decimal

    Private Const TITEL As String = "ZalsaZo"

    ''' <summary>
    ''' When -1 is passed to AllowSetForegroundWindow, any process may move a window to the
    ''' foreground, so the first instance can activate itself after the broadcast.
    ''' </summary>
    Friend Const ALLE_PROZESSE As Integer = -1

    <DllImport("user32.dll", EntryPoint:="SetProcessDPIAware")>
    Private Function SetProcessDPIAware() As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="RegisterWindowMessage", CharSet:=CharSet.Unicode)>
    Private Function RegisterWindowMessage(strName As String) As Integer
    End Function

    <DllImport("user32.dll", EntryPoint:="PostMessage")>
    Private Function PostMessage(hWnd As IntPtr, intNachricht As Integer, wParam As IntPtr, lParam As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", EntryPoint:="AllowSetForegroundWindow")>
    Friend Function AllowSetForegroundWindow(intProzess As Integer) As Boolean
    End Function

    Friend strOrdner As String = ""
    Friend strSystem As String = ""
    Private strTextverarbeitung As String = ""

    ''' <summary>
    ''' 0xFFFF is the Windows broadcast handle, so the message goes to every top-level window.
    ''' </summary>
    Private ReadOnly HWND_BROADCAST As IntPtr = New IntPtr(&HFFFF)

    ''' <summary>
    ''' RegisterWindowMessage returns the same id in every process for the same string, so both
    ''' instances agree on it without sharing any other state.
    ''' </summary>
    Friend ReadOnly intNachrichtZeigen As Integer = RegisterWindowMessage("ZalsaZo-zeigen")

    ''' <summary>
    ''' The background task fills this list and the UI reads it; code touches it only under SyncLock
    ''' on the list itself. Address book entries have an empty key.
    ''' </summary>
    Private lstVorschlaege As New List(Of KeyValuePair(Of String, String)) ' Name, (strGeschaeftszeichen, strAuftraggeber)

#Region "Initialisierung"

    <STAThread()>
    Sub Main()

        ' This call must come before any window is created.
        SetProcessDPIAware() ' für hochdpi-Displays
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        ' Mutex erzeugen, um Mehrfachstart zu verhindern
        Dim blnErzeugt As Boolean
        ' The first instance owns the mutex for its whole run because Application.Run sits inside
        ' the Using block; blnErzeugt is False when another process already holds it.
        Using New Threading.Mutex(True, "ZalsaZo", blnErzeugt)
            If Not blnErzeugt Then
                ' Mutex vorhanden, also laeuft Instanz
                ' => frmZeiterfassung in erster Instanz aktivieren
                AllowSetForegroundWindow(ALLE_PROZESSE)
                ' PostMessage does not wait for the receiver, so this instance can return right
                ' away.
                PostMessage(HWND_BROADCAST, intNachrichtZeigen, IntPtr.Zero, IntPtr.Zero)
                Return                          ' und Programm beenden
            End If

            Dim strDaten As String = Daten_Ordner()

            ' When the license is not valid, the program ends here, before any settings are read
            ' or the form is built.
            If Not Lizenz_gueltig(strDaten) Then
                MsgBox("Die Zeiterfassung ist Teil von QuanoBex RVG premium und benötigt dessen Lizenz." & vbCrLf &
                       "Bitte registrieren Sie zunächst QuanoBex RVG premium.", MsgBoxStyle.Exclamation, TITEL)
                Return
            End If

            ' This must run before the Task.Run below, because it sets strRechnungsordner and
            ' strAdressbuch, which Vorschlaege_lesen reads.
            Einstellungen_lesen(strDaten)

            ' Runs on the thread pool, so the form can appear while the list is still filling;
            ' until then Vorschlaege returns fewer entries or none.
            Task.Run(AddressOf Vorschlaege_lesen)

            ' Fehlerbehandlung installieren
            AddHandler Application.ThreadException,
                Sub(s As Object, a As Threading.ThreadExceptionEventArgs)
                    If TypeOf a.Exception Is clsZeitNichtGespeichert Then
                        MsgBox("Die Änderung wurde nicht gespeichert. Eine laufende Zeit läuft weiter.", MsgBoxStyle.Exclamation, TITEL)
                    Else
                        MsgBox("Unerwarteter Fehler:" & vbNewLine & a.Exception.Message, MsgBoxStyle.Critical, TITEL)
                    End If
                End Sub

            Application.Run(New frmZeiterfassung)
        End Using

    End Sub

    ''' <summary>
    ''' The shared documents path comes from the registry. If the key is missing, OpenSubKey returns
    ''' Nothing and GetValue throws NullReferenceException; that exception, or a denied access,
    ''' falls back to Environment.
    ''' </summary>
    Private Function Daten_Ordner() As String
        ' Rückgabe: Ordner mit Datendateien

        Dim strVerzeichnis As String = ""

        Try
            Dim key = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", False)
            Using key

                strVerzeichnis = key.GetValue("Common Documents")
            End Using
        Catch ex As Exception When TypeOf ex Is NullReferenceException OrElse TypeOf ex Is Security.SecurityException
            strVerzeichnis = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)
        End Try

        Return IO.Path.Combine(strVerzeichnis, "QuanoBexData")

    End Function

    Private Function Lizenz_gueltig(strDaten As String) As Boolean
        ' Rückgabe: Lizenz im Ordner strDaten gueltig?

        Dim strLizenzDatei As String = IO.Path.Combine(strDaten, "Lokal", "ts_installRP.dll")
        ' A missing license file means not licensed.
        If Not IO.File.Exists(strLizenzDatei) Then
            Return False

        End If

        Try
            Dim strZeilen = IO.File.ReadAllLines(strLizenzDatei, Text.Encoding.Default)
            ' Fewer than four lines counts as invalid instead of causing an index error below.
            If strZeilen.Length < 4 Then
                Return False

            End If

            If strZeilen(3) = Lizenz_erzeugen(strZeilen(0), LIZENZ_PRODUKT, strZeilen(2)) Then
                ' vollständige Lizenz
                Return True

            End If

            If strZeilen.Length > 4 AndAlso Testaufrufe_lesen(strZeilen(4)) > 0 Then
                ' noch Testaufrufe übrig
                Return True

            End If
        Catch ex As IO.IOException
            Return False

        End Try

        Return False

    End Function

    ''' <summary>
    ''' Parses key=value lines of the settings file into a dictionary and derives the module's paths
    ''' and rate from it. A later duplicate key overwrites an earlier one. Keys are not trimmed, but
    ''' values are.
    ''' </summary>
    Private Sub Einstellungen_lesen(strDaten As String)
        Dim clsIniDatei As New Dictionary(Of String, String)
        Dim strIniDatei As String = IO.Path.Combine(strDaten, "Lokal", "LAW_RVGpremium.ini")

        If IO.File.Exists(strIniDatei) Then
            Dim zeilen As String() = IO.File.ReadAllLines(strIniDatei, Text.Encoding.Default)
            For Each zeile In zeilen
                ' IndexOf finds the first '=' only, so values may contain more of them; for
                ' example, "a=b=c" gives key "a" and value "b=c".
                Dim intPos As Integer = zeile.IndexOf("="c)

                If intPos > 0 Then              ' = muss an zweiter oder folgenden Stellen stehen
                    clsIniDatei(zeile.Substring(0, intPos)) = zeile.Substring(intPos + 1).Trim
                End If
            Next

        End If

        ' A missing key yields "", which each If below treats as "use the default path".
        Dim strIniLesen As Func(Of String, String) = Function(k As String) If(clsIniDatei.ContainsKey(k), clsIniDatei(k), "")

        Dim lwgRVGpremiumDatenpfad As String = IO.Path.Combine(strDaten, "QuanoBex-RVGpremium")

        ' RVG-Rechnungen
        Dim strRechnungen As String = If(strIniLesen("Pfadrech") <> "", strIniLesen("Pfadrech"), IO.Path.Combine(lwgRVGpremiumDatenpfad, "RVGpremium-Rechnungen"))
        ' The default time folder lies under the resolved invoice folder, so it follows a
        ' "Pfadrech" override as well.
        strOrdner = If(strIniLesen("Pfadzeit") <> "", strIniLesen("Pfadzeit"), IO.Path.Combine(strRechnungen, "Zeiterfassung"))
        strRechnungsordner = strRechnungen
        strAdressbuch = IO.Path.Combine(strDaten, "bdAdressen", "Adressen.xml")
        strSystem = If(strIniLesen("Pfadsystemdateien") <> "", strIniLesen("Pfadsystemdateien"), IO.Path.Combine(lwgRVGpremiumDatenpfad, "System"))

        Decimal.TryParse(strIniLesen("Zeithonorar"), decStandardsatz)

        strTextverarbeitung = strIniLesen("Ausgabe")

    End Sub

    ''' <summary>
    ''' CreateDirectory also succeeds when the folder already exists. An empty string signals that
    ''' it could not be created, and callers must check for it.
    ''' </summary>
    Friend Function Exportordner() As String
        ' Rückgabe: Ordner zum Export der Rechnungsdatei

        Dim strExport As String = IO.Path.Combine(strRechnungsordner, "Exporte")

        Try
            IO.Directory.CreateDirectory(strExport)
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Return ""
        End Try

        Return strExport

    End Function

    Friend Function Tabelle_oeffnen(strDatei As String) As Boolean
        ' Angegebene Datei in einer Tabellenkalkulation öffnen
        ' Rückgabe: Anwendung gestartet?

        ' OpenOffice versuchen
        Dim strAnwendungen As String()
        ' The setting "oo" puts scalc.exe first; any other value tries excel.exe first.
        strAnwendungen = If(strTextverarbeitung = "oo", {"scalc.exe", "excel.exe"}, {"excel.exe", "scalc.exe"})

        For Each strAnwendung In strAnwendungen
            Try
                ' The quotes keep paths with spaces together. Win32Exception is raised when the
                ' executable cannot be started, and the loop then tries the next candidate.
                Process.Start(strAnwendung, """" & strDatei & """")
                Return True
            Catch ex As System.ComponentModel.Win32Exception
                ' nächsten Versuch starten
            End Try
        Next

        ' Versuch, die Datei an das zugeordnete Programm zu übergeben
        Try
            ' Passes the file itself so the system may open it with an associated program.
            Process.Start(strDatei)
            Return True
        Catch ex As ComponentModel.Win32Exception
        End Try

        Return False

    End Function
#End Region

#Region "Vorschläge"

    ''' <summary>
    ''' Returns a copy taken under the lock, so callers can enumerate it while the background task
    ''' appends.
    ''' </summary>
    Friend Function Vorschlaege() As List(Of KeyValuePair(Of String, String))

        SyncLock lstVorschlaege
            Return New List(Of KeyValuePair(Of String, String))(lstVorschlaege)
        End SyncLock

    End Function

    Private strRechnungsordner As String = ""
    Private strAdressbuch As String = ""

    ''' <summary>
    ''' Collects entries in a local list and appends them once under the lock, address book entries
    ''' first and then one entry per invoice file. Only the first 60 lines of each file are read; a
    ''' marker line is followed by its value lines.
    ''' </summary>
    Private Sub Vorschlaege_lesen()
        ' Rechnungen und Adressen für Vorschläge werden asynchron gelesen

        Dim lstNeu As New List(Of KeyValuePair(Of String, String))

        Adressbuch_lesen(lstNeu)

        For Each strDatei In Rechnungsdateien(strRechnungsordner)
            Try
                Dim strZeilen = IO.File.ReadLines(strDatei, Text.Encoding.Default).Take(60).ToArray
                Dim strGeschaeftszeichen As String = ""
                Dim strAuftraggeber As String = "", strZusatz As String = ""
                ' The loop stops at Length-2 so that n+1 always exists; n+2 is checked separately.
                ' A later marker overwrites an earlier value.
                For n = 0 To strZeilen.Length - 2
                    If strZeilen(n) = "$Geschäftszeichen$" Then strGeschaeftszeichen = strZeilen(n + 1).Trim
                    If strZeilen(n) = "$Kaeufer$" Then
                        strAuftraggeber = strZeilen(n + 1).Trim
                        If n + 2 < strZeilen.Length Then strZusatz = strZeilen(n + 2).Trim
                    End If
                Next
                Dim strAuftraggeberVoll As String
                ' For example, the lines "$Kaeufer$", "A", "B" give "A, B", and a blank line after
                ' "A" gives just "A".
                strAuftraggeberVoll = If(strZusatz <> "", strAuftraggeber & ", " & strZusatz, strAuftraggeber)

                ' Files with neither value produce no entry.
                If strGeschaeftszeichen <> "" OrElse strAuftraggeberVoll <> "" Then
                    lstNeu.Add(New KeyValuePair(Of String, String)(strGeschaeftszeichen, strAuftraggeberVoll))
                End If
            Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is IO.IOException

            End Try
        Next

        SyncLock lstVorschlaege
            lstVorschlaege.AddRange(lstNeu)
        End SyncLock

    End Sub

    ''' <summary>
    ''' Walks the tree depth-first with an explicit stack instead of recursion. A folder that cannot
    ''' be read is skipped while the others continue. A missing root gives an empty list.
    ''' </summary>
    Private Function Rechnungsdateien(strPfad As String) As List(Of String)
        ' Rückgabe: Liste aller Rechnungsdateien in strPfad und Unterordnern

        Dim lstReturn As New List(Of String)

        If Not IO.Directory.Exists(strPfad) Then
            Return lstReturn

        End If

        ' Stack für den rekursiven Aufstieg erzeugen
        Dim stkRekursion As New Generic.Stack(Of String)
        stkRekursion.Push(strPfad)

        While stkRekursion.Count > 0
            Dim strVz As String = stkRekursion.Pop()

            Try
                ' Dateien zurückgeben
                lstReturn.AddRange(IO.Directory.GetFiles(strVz, "*.lsr"))

                ' Unterverzeichnisse durchsuchen
                Dim strUnterverz As String()
                strUnterverz = IO.Directory.GetDirectories(strVz)
                For Each strV In strUnterverz
                    stkRekursion.Push(strV)
                Next
            Catch ex As Exception When TypeOf ex Is UnauthorizedAccessException OrElse TypeOf ex Is IO.IOException
                ' Lesen von strVZ nicht erlaubt => Ignorieren
            End Try

        End While

        Return lstReturn

    End Function

    ''' <summary>
    ''' A missing file or malformed XML adds nothing. Load fails before the loop runs, so no partial
    ''' entries are added.
    ''' </summary>
    Private Sub Adressbuch_lesen(lst As List(Of KeyValuePair(Of String, String)))
        ' Adressnamen aus Adressbuch(strAdressbuch) einlesen

        If Not IO.File.Exists(strAdressbuch) Then
            Return

        End If

        Try
            Dim xml As New Xml.XmlDocument
            ' With no resolver, Load does not fetch external resources referenced by the document.
            xml.XmlResolver = Nothing
            xml.Load(strAdressbuch)
            For Each node As Xml.XmlNode In xml.SelectNodes("/Adressbuch/Adresse")
                Dim strName As String, strVorname As String
                strName = If(node.SelectSingleNode("Name")?.InnerText, "").Trim
                strVorname = If(node.SelectSingleNode("Vorname")?.InnerText, "").Trim
                ' Addresses without a Name are skipped; the value is "Name, Vorname" or just the
                ' name.
                If strName <> "" Then lst.Add(New KeyValuePair(Of String, String)("", _
                                                                          If(strVorname <> "", strName & ", " & strVorname, strName)))
            Next
        Catch ex As Exception When TypeOf ex Is Xml.XmlException OrElse TypeOf ex Is IO.IOException

        End Try

    End Sub

    Friend Function Taetigkeiten() As String()

        ' The list is read as in RVG premium (blank lines and lines starting with "#" dropped). A
        ' trailing ellipsis is removed, so "Telefonat …" becomes "Telefonat".
        Return modZeitverguetung.Taetigkeiten_laden(IO.Path.Combine(strSystem, "taetigkeiten.txt")) _
                        .Select(Function(z) z.TrimEnd("…"c).TrimEnd).ToArray

    End Function

#End Region

#Region "Person"

    ''' <summary>
    ''' The file is per user, stored under local application data.
    ''' </summary>
    Private ReadOnly Property Personendatei As String
        Get
            Return IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), _
                                   "QuanoBex", "Zeiterfassung_Person.txt")
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the trimmed file content, or the Windows user name when the file is
    ''' missing or reading throws IOException. The setter swallows IOException, so a failed save
    ''' leaves the previous value in effect.
    ''' </summary>
    Friend Property Person As String
        Get
            Try
                If IO.File.Exists(Personendatei) Then Return IO.File.ReadAllText(Personendatei, Text.Encoding.UTF8).Trim
            Catch ex As IO.IOException
            End Try

            Return Environment.UserName
        End Get
        Set(value As String)
            Try
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Personendatei))
                IO.File.WriteAllText(Personendatei, value, Text.Encoding.UTF8)
            Catch ex As IO.IOException
            End Try
        End Set
    End Property

#End Region

End Module
