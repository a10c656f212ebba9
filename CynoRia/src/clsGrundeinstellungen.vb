' Loads and saves the program's settings as key=value lines in an INI file, and finds related data
' files below the machine-wide "Common Documents" folder, which is read from the Shell Folders key
' under HKEY_LOCAL_MACHINE. Konstanten_festlegen reads the INI into shared variables declared
' outside this class, fills in default paths, checks strUStVorgabe against USteuersatz.dat and
' then calls Rechnungsnummer_ermitteln. Reading strQuanoBexPfad also records the local data folder
' in strPfadQuanoBexLocal, and Konstanten_speichern writes the INI back there, so a load normally
' comes before a save. Mandatsverwaltung_Einstellungen reads bdmandate.ini on its own to find the
' folder of the current mandate.
Imports Microsoft.Win32
Public Class clsGrundeinstellungen
    ''' <summary>
    ''' Name of the settings file. Konstanten_festlegen looks for it and Konstanten_speichern writes
    ''' it, so both use the same file name.
    ''' </summary>
    Public Const INI_DATEI As String = "LAW_RVGpremium.ini"

    ''' <summary>
    ''' Default property, so an instance indexed with a file name returns this value. It joins
    ''' strStrafkostenSystem and the file name, for example "X:\Sys\" and "a.dat" give
    ''' "X:\Sys\a.dat", and returns that path only if the file exists, otherwise "".
    ''' </summary>
    Default Public ReadOnly Property strEinstellungspfad(ByVal Datei As String) As String
        Get
            Dim gibPfad As String
            Dim existiert As Boolean
            Try
                gibPfad = strStrafkostenSystem & Datei
                existiert = My.Computer.FileSystem.FileExists(gibPfad)
            Catch mistEx As Exception
                gibPfad = ""
            End Try
            ' If building the path or checking the file throws, existiert keeps its default False,
            ' so the result is "" as well.
            If existiert Then
                Return gibPfad
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds "&lt;Common Documents&gt;\QuanoBexData\Lokal\&lt;Datei&gt;" and returns it only if
    ''' the file exists, otherwise "". For example "X:\Docs" and the INI name give
    ''' "X:\Docs\QuanoBexData\Lokal\LAW_RVGpremium.ini".
    ''' </summary>
    ReadOnly Property strQuanoBexPfad(ByVal Datei As String) As String
        Get
            Dim gibPfad As String = ""
            Dim ComDocPfad As String
            Dim Schlüssel As String
            Schlüssel = "Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders"
            If gibPfad = "" Then
                Try
                    ' A missing key or value makes OpenSubKey or GetValue yield Nothing, the call
                    ' throws, and the base becomes "". The local path then starts with
                    ' "\QuanoBexData\Lokal\".
                    ComDocPfad = CStr(Registry.LocalMachine.OpenSubKey(Schlüssel, False).GetValue("Common Documents"))
                    gibPfad = ComDocPfad
                Catch ex As Exception
                    gibPfad = ""
                End Try
            End If
            ' This getter also sets strPfadQuanoBexLocal as a side effect. Konstanten_speichern
            ' writes the INI there, so strQuanoBexPfad must have been read at least once before
            ' saving.
            strPfadQuanoBexLocal = gibPfad & "\QuanoBexData\Lokal\" 'Lokaler Datenpfad
            gibPfad = gibPfad & "\QuanoBexData\Lokal\" & Datei
            If My.Computer.FileSystem.FileExists(gibPfad) Then
                Return gibPfad
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the registry value with a trailing backslash, for example "X:\Docs\". The default
    ''' paths in Konstanten_festlegen are appended to it directly and start without a separator.
    ''' </summary>
    ReadOnly Property ComDocPfad() As String
        Get
            Dim Schlüssel As String
            Dim gibPfad As String = ""
            Schlüssel = "Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders"
            If gibPfad = "" Then
                Try
                    ' The trailing "\" is added only on success. On failure the defaults built
                    ' from ComDocPfad become relative paths such as "QuanoBexData\Allgemein\".
                    gibPfad = CStr(Registry.LocalMachine.OpenSubKey(Schlüssel, False).GetValue("Common Documents")) & "\"
                Catch ex As Exception
                    gibPfad = "" 'Kein Registry-Eintrag vorhanden -> mit leerem gibPfad
                End Try
            End If
            Return gibPfad
        End Get
    End Property

    ''' <summary>
    ''' Getter with side effects. It sets many shared variables and returns True only if it runs to
    ''' the end. Any exception other than a malformed line leaves it by throwing, including a
    ''' missing USteuersatz.dat.
    ''' </summary>
    ReadOnly Property Konstanten_festlegen() As Boolean
        Get
            Dim fullpfad As String = ""
            Dim ComDocPfad As String = ""
            Dim myDouble As Double
            'CommonDocuments ermitteln
            fullpfad = strQuanoBexPfad(INI_DATEI)
            ' The local ComDocPfad shadows the property of the same name, so Me is needed here to
            ' call the property.
            ComDocPfad = Me.ComDocPfad()

            ' If the INI is not found, the variables keep whatever values they already had. The
            ' path fixes and the tax step below still run.
            If Dir(fullpfad) <> "" Then
                Dim DateiLeser As Microsoft.VisualBasic.FileIO.TextFieldParser
                Dim ErstesTrennzeichen As Char
                Dim Trennzeichen As String()
                Dim strEingangstext As String
                Dim strZeile() As String

                ' Each line is split on "=". Field 0 is the key and field 1 the value. For a line
                ' such as "a=b=c" only "b" is used. Section headers like "[Version]" give a single
                ' field and fall into Case Else.
                DateiLeser = My.Computer.FileSystem.OpenTextFieldParser(fullpfad)
                DateiLeser.TextFieldType = FileIO.FieldType.Delimited
                ErstesTrennzeichen = CType("=", String)
                Trennzeichen = New String() {ErstesTrennzeichen}
                DateiLeser.Delimiters = Trennzeichen

                While Not DateiLeser.EndOfData
                    ' Only MalformedLineException is caught inside the loop. A key line with no
                    ' "=" has no strZeile(1), and a value that cannot be converted, such as
                    ' "km=abc", throws out of the whole getter.
                    Try
                        'Datei einlesen
                        strZeile = DateiLeser.ReadFields()
                        'String auf Variable kopieren
                        strEingangstext = CType(strZeile(0), String)
                        'String verarbeiten
                        Select Case strEingangstext
                            Case "Pfad"
                                strStrafkostenProgrammPfad = strZeile(1)
                                strStrafkostenProgrammPfad = Application.StartupPath & "\"
                            ' For the path keys with a default, the default applies only when the
                            ' key is present with an empty value. A key missing from the file
                            ' leaves the variable unchanged.
                            Case "Pfadsystemdateien"
                                If strZeile(1) <> "" Then
                                    strStrafkostenSystem = CType(strZeile(1), String)
                                Else
                                    strStrafkostenSystem = ComDocPfad & "QuanoBexData\QuanoBex-RVGpremium\System\"
                                End If
                            Case "Pfadrech"
                                If strZeile(1) <> "" Then
                                    strStrafkostenRechnungsPfad = CType(strZeile(1), String)
                                Else
                                    strStrafkostenRechnungsPfad = ComDocPfad & "QuanoBexData\QuanoBex-RVGpremium\RVGpremium-Rechnungen\"
                                End If
                            ' No default is set here. An empty value is filled in after the loop
                            ' from the invoice path.
                            Case "Pfaderech"
                                strERechnungsPfad = CType(strZeile(1), String)
                            Case "Pfadzeit"
                                strZeiterfassungPfad = CType(strZeile(1), String)
                            Case "Pfadvor"
                                If strZeile(1) <> "" Then
                                    strStrafkostenVorlagenPfad = CType(strZeile(1), String)
                                Else
                                    strStrafkostenVorlagenPfad = ComDocPfad & "QuanoBexData\bdVorlagen\"
                                End If
                            Case "Pfaddoc"
                                If strZeile(1) <> "" Then
                                    strStrafkostenDocPfad = CType(strZeile(1), String)
                                Else
                                    strStrafkostenDocPfad = ComDocPfad & "QuanoBexData\bdAblage\"
                                End If
                            Case "Pfadallg"
                                If strZeile(1) <> "" Then
                                    strStrafkostenAllgemeinPfad = CType(strZeile(1), String)
                                Else
                                    strStrafkostenAllgemeinPfad = ComDocPfad & "QuanoBexData\Allgemein\"
                                End If
                            Case "Adressprogramm"
                                strAdressprogrammPfad = CType(strZeile(1), String)
                            Case "Zivilkostenrechner"
                                strZivFamPfad = CType(strZeile(1), String)
                            ' Numbers are converted with CType or CDec according to the current
                            ' culture, and Konstanten_speichern writes them with CStr, so a file
                            ' written and read under the same culture reads back the same.
                            Case "km"
                                dbl7003 = CType(strZeile(1), Double)
                            Case "tageg_4"
                                dbl7005_1 = CType(strZeile(1), Double)
                            Case "tageg_8"
                                dbl7005_2 = CType(strZeile(1), Double)
                            Case "tageg_8_plus"
                                dbl7005_3 = CType(strZeile(1), Double)
                            Case "kop_50"
                                dblKopienBis50 = CType(strZeile(1), Double)
                            Case "kop_50_plus"
                                dblKopienUeber50 = CType(strZeile(1), Double)
                            Case "dateiversendung"
                                dblDateiversendungskosten = CType(strZeile(1), Double)
                            Case "Rpraefix"
                                strAnfang = CType(strZeile(1), String)
                            Case "Rsuffix"
                                ' An empty suffix becomes "/" plus the last two digits of the
                                ' current year, so a year ending in 25 gives "/25".
                                If strZeile(1) <> "" Then
                                    strEnde = CType(strZeile(1), String)
                                Else
                                    strEnde = "/" & Microsoft.VisualBasic.Right(Year(Now()), 2)
                                End If
                            Case "Outl_aktiv"
                                intOutlook = CType(strZeile(1), Integer)
                            Case "Ausgabe"
                                strAuswahlTextverarbeitung = CType(strZeile(1), String)
                            Case "Schrittweite"
                                decSchrittweite = CType(strZeile(1), Decimal)
                            Case "Zeithonorar"
                                decStundensatz = CDec(strZeile(1))
                            Case "MandatSync"
                                intMandatSync = CInt(strZeile(1))
                            Case "RVG_Version"
                                intRVG = CInt(strZeile(1))
                            Case "kop_50_farbig"
                                dblKopienBis50_farbig = CType(strZeile(1), Double)
                            Case "kop_50_plus_farbig"
                                dblKopienUeber50_farbig = CType(strZeile(1), Double)
                            Case "2013_dateiversendung"
                                dblDateiversendungskosten_2013 = CType(strZeile(1), Double)
                            Case "2013_Datentraeger"
                                dblDatentraeger_2013 = CType(strZeile(1), Double)
                            Case "2013_tageg_4"
                                dbl7005_1_2013 = CType(strZeile(1), Double)
                            Case "2013_tageg_8"
                                dbl7005_2_2013 = CType(strZeile(1), Double)
                            ' An empty value throws during conversion. A value of 0 counts as
                            ' Nothing for a Double and is replaced by 70, so "2013_tageg_8_plus=0"
                            ' loads as 70.
                            Case "2013_tageg_8_plus"
                                dbl7005_3_2013 = CType(strZeile(1), Double)
                                If dbl7005_3_2013 = Nothing Then
                                    dbl7005_3_2013 = 70
                                End If
                            Case "2021_km"
                                dbl7003_2021 = CType(strZeile(1), Double)
                            Case "2021_tageg_4"
                                dbl7005_1_2021 = CType(strZeile(1), Double)
                            Case "2021_tageg_8"
                                dbl7005_2_2021 = CType(strZeile(1), Double)
                            Case "2021_tageg_8_plus"
                                dbl7005_3_2021 = CType(strZeile(1), Double)
                            Case "Name"
                                ZF_Name = CType(strZeile(1), String)
                            Case "Strasse"
                                ZF_Strasse = CType(strZeile(1), String)
                            Case "PLZ"
                                ZF_PLZ = CType(strZeile(1), String)
                            Case "Ort"
                                ZF_Ort = CType(strZeile(1), String)
                            Case "UStId"
                                ZF_UStId = CType(strZeile(1), String)
                            Case "Steuernummer"
                                ZF_Steuernummer = CType(strZeile(1), String)
                            Case "Iban"
                                ZF_Iban = CType(strZeile(1), String)
                            Case "Bic"
                                ZF_Bic = CType(strZeile(1), String)
                            Case "KontoInhaber"
                                ZF_KontoInhaber = CType(strZeile(1), String)
                            Case "Kreditinstitut"
                                ZF_Kreditinstitut = CType(strZeile(1), String)
                            Case "AntName"
                                ANT_Name = CType(strZeile(1), String)
                            Case "AntVorname"
                                ANT_Vorname = CType(strZeile(1), String)
                            Case "AntGrad"
                                ANT_Grad = CType(strZeile(1), String)
                            Case "AntNation"
                                ANT_Nation = CType(strZeile(1), String)
                            Case "links"
                                intLinks = CType(strZeile(1), Integer)
                            Case "breite"
                                intBreite = CType(strZeile(1), Integer)
                            Case "hoehe"
                                intHoehe = CType(strZeile(1), Integer)
                            Case "splitter"
                                intSplitter = CType(strZeile(1), Integer)
                            Case "oben"
                                intOben = CType(strZeile(1), Integer)
                            Case "maximiert"
                                intMaximiert = CType(strZeile(1), Integer)
                            Case "Vorlage"
                                strVorlage = CType(strZeile(1), String)
                            Case "Gebuehrenrahmen_Ausblenden"
                                ' Konstanten_speichern writes this value with CStr, as "True" or
                                ' "False", which CType reads back here.
                                bolGebuhrenrahmen_Ausblenden = CType(strZeile(1), Boolean)
                            Case "Startknoten"
                                strStartknoten = CType(strZeile(1), String)
                            Case "USt_Vorgabe"
                                strUStVorgabe = CStr(strZeile(1))
                            ' Unknown keys, section headers and the "Aktuell" version line written
                            ' on save are all ignored.
                            Case Else
                                'Nix
                        End Select
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        MsgBox("Die Zeile " & ex.Message & "in der Datei LAW_RVGpremium.ini ist nicht valide und wird übersprungen.")
                    End Try
                End While
            Else
                MsgBox("Die Datei LAW_RVGpremium.ini wurde im Einstellungspfad nicht gefunden.")
            End If

            ' Pfadkorrektionen
            If strERechnungsPfad = "" Then
                strERechnungsPfad = strStrafkostenRechnungsPfad & "E-Rechnungen\"
            End If
            If strZeiterfassungPfad = "" Then
                strZeiterfassungPfad = strStrafkostenRechnungsPfad & "Zeiterfassung\"
            End If

            'Umsatzsteuersatz bestimmen
            myDouble = CDbl(System.IO.File.ReadAllText(strStrafkostenAllgemeinPfad & "USteuersatz.dat"))
            ' strUStVorgabe is kept only if Ist_Kennung accepts it and its USt_Satz equals the
            ' file value to two decimals. Otherwise it is rebuilt from the file value. For
            ' example, if USt_Satz gives 16 and the file holds 19, the rounded difference is -3,
            ' so Kennung_zu_Satz(19) replaces it.
            If Ist_Kennung(strUStVorgabe) = False Then
                strUStVorgabe = Kennung_zu_Satz(myDouble)
            Else
                If Math.Round(CDbl(USt_Satz(strUStVorgabe)) - myDouble, 2) <> 0 Then
                    strUStVorgabe = Kennung_zu_Satz(myDouble)
                End If
            End If
            ' UStWahl takes the reconciled value before the invoice number is worked out.
            UStWahl = strUStVorgabe
            Rechnungsnummer_ermitteln()
            Konstanten_festlegen = True
        End Get
    End Property
    ''' <summary>
    ''' Getter with side effects. It writes the INI to the local data folder, then USteuersatz.dat
    ''' and the invoice counter file. The two Try blocks are independent, so the result is True
    ''' whenever the second block succeeds, even if the INI write failed.
    ''' </summary>
    ReadOnly Property Konstanten_speichern() As Boolean
        Get
            Try
                ' False overwrites the whole file. Every key the reader knows is written out
                ' again, in the same spelling as the Case labels in Konstanten_festlegen, so the
                ' file can be read back.
                Dim Datei As New System.IO.StreamWriter(strPfadQuanoBexLocal & INI_DATEI, False)
                Datei.WriteLine("[Version]")
                ' The reader ignores this key. It only records the running program's version.
                Datei.WriteLine("Aktuell=QuanoBex RVG premium" & " - Version: " & Application.ProductVersion)
                ' Konstanten_festlegen does not keep this value on load. It sets the program path
                ' from Application.StartupPath instead.
                Datei.WriteLine("Pfad=" & strStrafkostenProgrammPfad)
                Datei.WriteLine("Pfadrech=" & strStrafkostenRechnungsPfad)
                Datei.WriteLine("Pfaderech=" & strERechnungsPfad)
                Datei.WriteLine("Pfadzeit=" & strZeiterfassungPfad)
                Datei.WriteLine("Pfadsystemdateien=" & strStrafkostenSystem)
                Datei.WriteLine("Pfadvor=" & strStrafkostenVorlagenPfad)
                Datei.WriteLine("Pfaddoc=" & strStrafkostenDocPfad)
                Datei.WriteLine("Pfadallg=" & strStrafkostenAllgemeinPfad)
                Datei.WriteLine("[Programme]")
                Datei.WriteLine("Adressprogramm=" & strAdressprogrammPfad)
                Datei.WriteLine("Zivilkostenrechner=" & strZivFamPfad)
                Datei.WriteLine("[Auslagen]")
                Datei.WriteLine("km=" & CStr(dbl7003))
                Datei.WriteLine("tageg_4=" & CStr(dbl7005_1))
                Datei.WriteLine("tageg_8=" & CStr(dbl7005_2))
                Datei.WriteLine("tageg_8_plus=" & CStr(dbl7005_3))
                Datei.WriteLine("kop_50=" & CStr(dblKopienBis50))
                Datei.WriteLine("kop_50_plus=" & CStr(dblKopienUeber50))
                Datei.WriteLine("dateiversendung=" & CStr(dblDateiversendungskosten))
                Datei.WriteLine("[Rechnr]")
                Datei.WriteLine("Rpraefix=" & strAnfang)
                Datei.WriteLine("Rsuffix=" & strEnde)
                Datei.WriteLine("[Outlook]")
                Datei.WriteLine("Outl_aktiv=" & CStr(intOutlook))
                Datei.WriteLine("[Ausgabe]")
                Datei.WriteLine("Ausgabe=" & strAuswahlTextverarbeitung)
                Datei.WriteLine("[Rechnungskonstanten]")
                Datei.WriteLine("Schrittweite=" & CStr(decSchrittweite))
                Datei.WriteLine("Zeithonorar=" & CStr(decStundensatz))
                Datei.WriteLine("MandatSync=" & CStr(intMandatSync))
                Datei.WriteLine("RVG_Version=" & CStr(intRVG))
                Datei.WriteLine("USt_Vorgabe=" & strUStVorgabe)
                Datei.WriteLine("[RVG2013]")
                Datei.WriteLine("kop_50_farbig=" & CStr(dblKopienBis50_farbig))
                Datei.WriteLine("kop_50_plus_farbig=" & CStr(dblKopienUeber50_farbig))
                Datei.WriteLine("2013_dateiversendung=" & CStr(dblDateiversendungskosten_2013))
                Datei.WriteLine("2013_Datentraeger=" & CStr(dblDatentraeger_2013))
                Datei.WriteLine("2013_tageg_4=" & CStr(dbl7005_1_2013))
                Datei.WriteLine("2013_tageg_8=" & CStr(dbl7005_2_2013))
                Datei.WriteLine("2013_tageg_8_plus=" & CStr(dbl7005_3_2013))
                Datei.WriteLine("[RVG2021]")
                Datei.WriteLine("2021_km=" & CStr(dbl7003_2021))
                Datei.WriteLine("2021_tageg_4=" & CStr(dbl7005_1_2021))
                Datei.WriteLine("2021_tageg_8=" & CStr(dbl7005_2_2021))
                Datei.WriteLine("2021_tageg_8_plus=" & CStr(dbl7005_3_2021))
                Datei.WriteLine("[Zugferd]")
                Datei.WriteLine("Name=" & ZF_Name)
                Datei.WriteLine("Strasse=" & ZF_Strasse)
                Datei.WriteLine("PLZ=" & ZF_PLZ)
                Datei.WriteLine("Ort=" & ZF_Ort)
                Datei.WriteLine("UStId=" & ZF_UStId)
                Datei.WriteLine("Steuernummer=" & ZF_Steuernummer)
                Datei.WriteLine("Iban=" & ZF_Iban)
                Datei.WriteLine("Bic=" & ZF_Bic)
                Datei.WriteLine("KontoInhaber=" & ZF_KontoInhaber)
                Datei.WriteLine("Kreditinstitut=" & ZF_Kreditinstitut)
                Datei.WriteLine("[Antragsteller]")
                Datei.WriteLine("AntName=" & ANT_Name)
                Datei.WriteLine("AntVorname=" & ANT_Vorname)
                Datei.WriteLine("AntGrad=" & ANT_Grad)
                Datei.WriteLine("AntNation=" & ANT_Nation)
                Datei.WriteLine("[Ansicht]")
                Datei.WriteLine("links=" & CStr(intLinks))
                Datei.WriteLine("breite=" & CStr(intBreite))
                Datei.WriteLine("hoehe=" & CStr(intHoehe))
                Datei.WriteLine("splitter=" & CStr(intSplitter))
                Datei.WriteLine("oben=" & CStr(intOben))
                Datei.WriteLine("maximiert=" & CStr(intMaximiert))
                Datei.WriteLine("Vorlage=" & strVorlage)
                Datei.WriteLine("Gebuehrenrahmen_Ausblenden=" & CStr(bolGebuhrenrahmen_Ausblenden))
                ' Write instead of WriteLine, so the file ends without a trailing line break.
                Datei.Write("Startknoten=" & strStartknoten)
                Datei.Close()
            Catch ex As Exception
                MsgBox("Fehler bei schreiben in " & strPfadQuanoBexLocal & INI_DATEI)
                clsErrorReport.Log2SysTemp(ex, True)
            End Try
            Try
                ' Stores the rate for the current strUStVorgabe. This is the file that
                ' Konstanten_festlegen checks the setting against on the next load.
                Dim Datei1 As New IO.StreamWriter(strStrafkostenAllgemeinPfad & "USteuersatz.dat", False)
                Datei1.WriteLine(CStr(USt_Satz(strUStVorgabe)))
                Datei1.Close()
                Dim Datei2 As New IO.StreamWriter(strRechnungsnummerpfad, False)
                ' Stores the counter minus one. For example, an intRechnungsZahl of 42 writes
                ' "41".
                Datei2.WriteLine(CStr(intRechnungsZahl - 1))
                Datei2.Close()
                Konstanten_speichern = True
            Catch ex As Exception
                MsgBox("Fehler bei schreiben in " & strStrafkostenAllgemeinPfad & "USteuersatz.dat")
                clsErrorReport.Log2SysTemp(ex, True)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Reads bdmandate.ini from the local data folder into the str_MV_ variables, then turns
    ''' str_MV_AktuellesMandat into a full folder path. Any runtime error jumps to the message at
    ''' Err_Schreiben.
    ''' </summary>
    Sub Mandatsverwaltung_Einstellungen()
        'Übernahme der Daten aus der Mandatsverwaltung
        Dim l_Eingabe As String
        ' A separate instance is used only for its strQuanoBexPfad getter. That getter also resets
        ' strPfadQuanoBexLocal.
        Dim cUng As New clsGrundeinstellungen
        On Error GoTo Err_Schreiben
        ' FreeFile picks a file number that is not in use for the legacy FileOpen call.
        Dim var_Zuweisung As Integer = FreeFile()
        ' If bdmandate.ini does not exist, the str_MV_ variables keep their previous values and
        ' only the folder check below runs.
        If Not cUng.strQuanoBexPfad("bdmandate.ini") = "" Then
            FileOpen(var_Zuweisung, cUng.strQuanoBexPfad("bdmandate.ini"), OpenMode.Input)
            While Not EOF(var_Zuweisung)
                l_Eingabe = LineInput(1)
                ' InStr matches the key anywhere in the line, and Split("=")(1) takes the text
                ' between the first and second "=". A matching line without "=" raises an error
                ' and goes to Err_Schreiben.
                If InStr(1, l_Eingabe, "Aktmand") > 0 Then str_MV_AktuellesMandat = l_Eingabe.Split("=")(1)
                If InStr(1, l_Eingabe, "Pfadmand") > 0 Then str_MV_AktuelleMandate = l_Eingabe.Split("=")(1)
                If InStr(1, l_Eingabe, "Pfadarchm") > 0 Then str_MV_ArchivierteMandate = l_Eingabe.Split("=")(1)
                If InStr(1, l_Eingabe, "Pfadallg") > 0 Then str_MV_Allgemein = l_Eingabe.Split("=")(1)
            End While
            FileClose(var_Zuweisung)
        End If
        ' The active mandates folder is checked first, then the archive. For example, with
        ' Pfadmand "X:\M\" and Aktmand "123", if "X:\M\123" exists the mandate becomes "X:\M\123".
        ' If the folder is in neither place, the bare name stays unchanged.
        If Dir(str_MV_AktuelleMandate & str_MV_AktuellesMandat, FileAttribute.Directory) <> "" Then
            str_MV_AktuellesMandat = str_MV_AktuelleMandate & str_MV_AktuellesMandat
        ElseIf Dir(str_MV_ArchivierteMandate & str_MV_AktuellesMandat, FileAttribute.Directory) = "" Then
        Else
            str_MV_AktuellesMandat = str_MV_ArchivierteMandate & str_MV_AktuellesMandat
        End If
        ' Skips the error handler on the normal path.
        Exit Sub
Err_Schreiben:
        ' str_MV_AktuellesMandat holds whatever value it had when the error happened, so the
        ' message may show an empty or partial name.
        MsgBox("Bei der Übernahme der Daten aus der Mandatsverwaltung ist ein Fehler aufgetreten. " & str_MV_AktuellesMandat & " wurde nicht gefunden.", MsgBoxStyle.Information, "QuanoBex RVG premium: Aktuelles Mandat")
    End Sub
End Class
