Imports System.Drawing

Module modWordstarten


    ' Foreground-Rechte freigeben (nützlich bei Aufruf aus einem fremden Host-Fenster)
    Private Declare Function AllowSetForegroundWindow Lib "user32" (ByVal dwProcessId As Integer) As Boolean

    ' Fenster in den Vordergrund holen
    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean

    ' Fenster minimieren / maximieren / aus Minimierung wiederherstellen
    Private Declare Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean

    ' Prüfen, ob Fenster minimiert (zum Wiederhestellen) ist
    Private Declare Function IsIconic Lib "user32" (ByVal hWnd As IntPtr) As Boolean

    ' Monitor ermitteln, auf dem ein Fenster (größtenteils) zu sehen ist
    Private Declare Function MonitorFromWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal dwFlags As Integer) As IntPtr

    ' Position und Größe von Unter-/Oberfenstern setzen
    Private Declare Function SetWindowPos Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As Integer) As Boolean
    ' Konstanten, die im Win32-SDK definiert werden:
    Private Const ASFW_ANY As Integer = -1
    Private Const SW_RESTORE As Integer = 9
    Private Const SW_MAXIMIZE As Integer = 3
    Private Const MONITOR_DEFAULTTONEAREST As Integer = &H2
    Private Const SWP_NOZORDER As Integer = &H4
    Private Const SWP_NOACTIVATE As Integer = &H10

    ' Textmarken, die im Briefkopf verwendet werden
    Private ReadOnly TEXTMARKEN() As String = {"Adressat", "Geschaeftsnummer", "Rechnungsnummer", "Berechnung"}
    ' Fehlende Textmarken in aktuellem Briefkopf, wird pro Aufruf aktualisiert
    Private ReadOnly lstTextmarkenFehlend As New List(Of String)

    ' ---------------------------------------------------------------------------------
    '  Word in den Vordergrund holen, wenn es durch Aufruf aus FA-Online verdeckt ist
    ' ---------------------------------------------------------------------------------
    Public Sub Word_nach_vorn(app As Object)
        Try
            ' Dieser Schritt ist eigentlich nur notwendig, wenn der Aufruf aus einem
            ' Programm erfolgt, das sich dazwischenschiebt (z.B. FA-Online). Bei Aufruf
            ' aus QuanoBex selbst ist das aktive Fenster schon frei.
            AllowSetForegroundWindow(ASFW_ANY)
            ' The window is moved to the form's monitor first, then activated, restored if
            ' minimized, and finally given the foreground.
            Word_auf_Programmbildschirm(app)
            app.Activate
            ' Fehler eintreten, wenn das Worddokument gerade nicht aktiv oder minimiert ist
            Try
                ' Word returns the window handle as a number, which is converted to IntPtr for the
                ' Win32 calls.
                Dim DokumentenHwnd As IntPtr = New IntPtr(CLng(app.ActiveWindow.Hwnd))
                If IsIconic(DokumentenHwnd) Then
                    ' Fenster aus minimiertem Zustand zurückholen
                    ShowWindow(DokumentenHwnd, SW_RESTORE)
                End If
                ' Versuchen, Schreibrechte an aktives Fenster zu übergeben
                SetForegroundWindow(DokumentenHwnd)
            Catch
                ' falls das nicht klappt, machen wir weiter und versuchen es
                ' beim nächsten Aufruf
            End Try
        Catch
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------
    '  Dokument auf den Monitor verschieben, auf dem die Oberfläche steht
    ' ---------------------------------------------------------------------------------
    Public Sub Word_auf_Programmbildschirm(app As Object)
        Try
            Dim DokumentenHwnd As IntPtr = New IntPtr(CLng(app.ActiveWindow.Hwnd))
            Dim scrArbeitsbildschirm As System.Windows.Forms.Screen =
                System.Windows.Forms.Screen.FromControl(frmStrafkosten)
            Dim iptrZielmonitor As IntPtr = MonitorFromWindow(frmStrafkosten.Handle, MONITOR_DEFAULTTONEAREST)

            ' Monitors are compared by handle. The nearest-monitor flag always yields one, even
            ' for a window lying off every screen.
            If MonitorFromWindow(DokumentenHwnd, MONITOR_DEFAULTTONEAREST) = iptrZielmonitor Then
                ' Das Fenster ist bereits auf dem Arbeitsbildschirm
                Exit Sub
            End If

            ' WorkingArea excludes the taskbar. For example, a second monitor at 1920,0 with a
            ' working area of 1920x1040 places the window there, and it is then maximized on that
            ' monitor.
            Dim rctZiel As Rectangle = scrArbeitsbildschirm.WorkingArea
            ' Um das Fenster zu verschieben, muss es zunächst aus dem Maximiert-Zustand herausgenommen werden
            ShowWindow(DokumentenHwnd, SW_RESTORE)
            ' The window is neither moved in Z order nor activated, so focus stays where it is
            ' until Word_nach_vorn takes over.
            SetWindowPos(DokumentenHwnd, IntPtr.Zero, rctZiel.Left, rctZiel.Top, rctZiel.Width, rctZiel.Height, SWP_NOZORDER Or SWP_NOACTIVATE)
            ' Jetzt wieder maximieren
            ShowWindow(DokumentenHwnd, SW_MAXIMIZE)
        Catch
        End Try
    End Sub

    ' -------------------------------------------------------
    ' Rechnungsangaben in Rechnungsfenster einfügen
    ' -------------------------------------------------------
    Private Function Rechnungsangaben() As String
        Dim strR As String = "Rechn.-Nr.:" & vbTab & RechnungsnummerR & vbLf
        If frmStrafkosten.chkLeistungszeitraum.Checked Then
            strR &= "Leistungszeitraum:" & vbTab & dtLeistungsdatumVon & " - " & dtLeistungsdatumBis
        Else
            strR &= "Leistungsdatum:" & vbTab & dtLeistungsdatumVon
        End If
        ' The recipient's reference line is added only when one was given.
        If Not strGeschaeftszeichenEmpfaenger = "" Then strR &= vbLf & "Ihr Zeichen:" & vbTab & strGeschaeftszeichenEmpfaenger

        Return strR
    End Function

    ' -------------------------------------------------------
    ' Leeren Absatz am Anfang einer Textmarke entfernen
    ' -------------------------------------------------------
    Private Sub Leeren_Absatz_entfernen(WordApp As Object)
        ' Absatzmarke der ersten Zeile ermitteln
        Try
            ' Works on the paragraph at the current selection, which after InsertFile is where the
            ' inserted text ends.
            Dim rngParagraph As Object = WordApp.Selection.Paragraphs(1).Range
            ' Leeren Absatz entfernen
            If rngParagraph.Text = Chr(13) AndAlso rngParagraph.End < WordApp.ActiveDocument.Content.End Then
                ' Leeren Absatz löschen, sofern er nicht letzter Absatz im Dokument ist
                rngParagraph.Delete
            End If
        Catch
        End Try
    End Sub

    ' ---------------------------------------------------------------------------------
    '  Eventuell fehlende Textmarken melden
    ' ---------------------------------------------------------------------------------
    Private Sub Textmarken_Hinweis()
        ' Fehlende Textmarken für Text der Information mit Zeilumbruch darstellen
        If lstTextmarkenFehlend.Count <> 0 Then
            MsgBox("Im Briefkopf """ & strVorlage & """ fehlen die Textmarken: " & String.Join(", ", lstTextmarkenFehlend) & "." & vbCrLf & vbCrLf & If(lstTextmarkenFehlend.Contains("Berechnung"), "Die Rechnung steht deshalb am Ende des Dokuments. ", "") & "Fehlende Angaben bitte von Hand ergänzen. Wie Sie die Textmarken wieder einfügen, steht im Handbuch unter ""Briefkopf bearbeiten"".", MsgBoxStyle.Information, "QuanoBex RVG premium: Briefkopf unvollständig")
            ' Cleared after display so a later call does not repeat the notice.
            lstTextmarkenFehlend.Clear()
        End If
    End Sub

    ' ---------------------------------------------------------------------------------
    '  LibreOffice in den Vordergrund holen, wenn es durch Aufruf aus FA-Online verdeckt ist
    ' ---------------------------------------------------------------------------------
    Public Sub LO_nach_vorn(doc As Object)
        Try
            ' Dieser Schritt ist eigentlich nur notwendig, wenn der Aufruf aus einem
            ' Programm erfolgt, das sich dazwischenschiebt (z.B. FA-Online). Bei Aufruf
            ' aus QuanoBex selbst ist das aktive Fenster schon frei.
            AllowSetForegroundWindow(ASFW_ANY)
            ' Open-Office-Kram
            Dim LO_Hauptfenster = doc.CurrentController.Frame.ContainerWindow
            ' The window is made visible before toFront and setFocus so those calls act on a shown
            ' window.
            LO_Hauptfenster.setVisible(True)
            LO_Hauptfenster.toFront()
            LO_Hauptfenster.setFocus()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Checks only that the ProgID is registered, not that the program starts; where COM is
    ''' missing (Mono), the object with that ProgID is created instead. Any choice other than
    ''' "word" is treated as LibreOffice.
    ''' </summary>
    Public Function Textverarbeitung_verfuegbar() As Boolean
        Dim bolWord = (strAuswahlTextverarbeitung = "word")
        Dim strAppId = If(bolWord, "Word.Application", "com.sun.star.ServiceManager")
        Dim bolVerfuegbar As Boolean = False
        Try
            bolVerfuegbar = (Type.GetTypeFromProgID(strAppId) IsNot Nothing)
        Catch ex As NotImplementedException
            ' Ohne COM-Registrierung (Mono) gilt eine Klasse des Programms mit dieser ProgId als installiert
            Try
                bolVerfuegbar = (CreateObject(strAppId) IsNot Nothing)
            Catch
            End Try
        Catch
            bolVerfuegbar = False
        End Try
        If Not bolVerfuegbar Then Textverarbeitung_fehlt_melden(bolWord)
        Return bolVerfuegbar
    End Function

    Public Sub Textverarbeitung_fehlt_melden(bolWord As Boolean, Optional bolInstalliert As Boolean = False)
        Dim strThis = If(bolWord, "Microsoft Word", "LibreOffice")
        Dim strOther = If(bolWord, "LibreOffice", "Microsoft Word")

        If bolInstalliert Then
            MsgBox(strThis & " ist installiert, ließ sich aber gerade nicht starten." & vbCrLf & vbCrLf & _
                "Die Rechnung wurde nicht erstellt." & vbCrLf & vbCrLf & _
                "Möglicherweise wird " & strThis & " gerade aktualisiert oder zum ersten Mal eingerichtet. " & _
                "Bitte warten Sie einen Moment und versuchen Sie es erneut. " & _
                "Tritt der Fehler weiter auf, starten Sie " & strThis & " einmal von Hand.", _
                MsgBoxStyle.Information, "QuanoBex RVG premium: " & strThis & " startet nicht")
        Else
            ' ChrW(&H201C) is the closing German quotation mark that matches the opening „.
            MsgBox(strThis & " ist auf diesem Rechner nicht installiert." & vbCrLf & vbCrLf & _
                "Die Rechnung wurde nicht erstellt." & vbCrLf & vbCrLf & _
                "Verwenden Sie " & strOther & ", stellen Sie es unter Extras – Einstellungen unter „Rechnungsausgabe mit" & ChrW(&H201C) & " ein.", _
                MsgBoxStyle.Information, "QuanoBex RVG premium: " & strThis & " nicht gefunden")
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the run must stop because no suitable document is open, and False when it
    ''' may go on. With bolCursor False the function leaves at once with its default False. After
    ''' the error message at err_cursor it also ends with False.
    ''' </summary>
    Public Function word_gestartet_pruefen() As Boolean

        ' Wenn Workflow nur die Rechnung liefern soll, Funktion gleich beenden
        If bolCursor = False Then Exit Function

        Dim strErrorMsg As String = ""

        On Error GoTo err_cursor

        ' Fehlermeldung bei Cursorlauf ohne offenes Dokument
        strErrorMsg = "Es ist kein Dokument geöffnet - bitte öffnen Sie zunächst ein Dokument und führen Sie anschließend den Befehl erneut aus."

        Select Case strAuswahlTextverarbeitung
            Case "word"
                ' Resume Next applies only on the Word branch, so a failing GetObject leaves
                ' WordApp empty. On the LibreOffice branch errors still go to err_cursor.
                On Error Resume Next
                WordApp = GetObject(, "Word.Application")
                If TypeOf WordApp Is Object Then
                    If WordApp.Documents.Count < 1 Then
                        MsgBox(strErrorMsg, vbCritical, "QuanoBex RVG premium: Rechnung erstellen")
                        Return True
                    Else
                        GoTo weiter
                    End If
                Else
                    MsgBox(strErrorMsg, vbCritical, "QuanoBex RVG premium: Rechnung erstellen")
                    Return True
                End If

            Case Else
                ' Für favorisierte Suite: Alle offenen Dokumente auflisten und prüfen,
                ' ob dabei ein Textdokument der Suite ist, ansonsten Fehlermeldung
                Dim objServiceManager, objDesktop, objDocument, objLibreOffice, objDocuments As Object
                Dim PropertyValue(0) As Object

                objServiceManager = CreateObject("com.sun.star.ServiceManager")
                objDesktop = objServiceManager.createInstance("com.sun.star.frame.Desktop")
                PropertyValue(0) = MakePropertyValue("ReadOnly", False)
                objDocuments = objDesktop.getComponents()

                ' The loop only counts components. Whether the current one is a text document is
                ' checked separately.
                Dim Counter = 0
                Dim objIterator = objDocuments.createEnumeration()
                Do While objIterator.hasMoreElements()
                    objDocument = objIterator.nextElement()
                    Counter += 1
                Loop

                If Counter >= 1 Then
                    objDocument = objDesktop.getCurrentComponent()
                    If objDocument.SupportsService("com.sun.star.text.TextDocument") = False Then
                        MsgBox(strErrorMsg, vbInformation, "QuanoBex RVG premium: kein Dokument geöffnet")
                        Return True
                    Else
                        GoTo weiter
                    End If
                Else
                    MsgBox(strErrorMsg, vbInformation, "QuanoBex RVG premium: kein Dokument geöffnet")
                    Return True
                End If
        End Select

weiter:
        Return False
err_cursor:
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbCrLf & Err.Description, vbCritical, "QuanoBex RVG premium: Fehlermeldung Wordaufruf")
    End Function

    ' -------------------------------------------------------
    ' Word aufrufen und ggf. Dokument erstellen
    ' -------------------------------------------------------
    Public Sub Wordaufruf()

        ' Standardwerte für Schriftart und Schriftgröße, wenn hier kein Briefkopf geöffnet wurde
        Dim strSchriftartname As String = "Arial"
        Dim dblSchriftgroesse As Double = 12

        On Error GoTo err_werte

        If GebuehrensummeR = 0 Then
            MsgBox("Sie haben keine Gebühr oder keine Vergütungsvereinbarung eingetragen!!", vbInformation, "QuanoBex RVG premium: Fehler beim Wordaufruf")
            bolAbbruch = True
            Exit Sub
        End If

        ' Resume Next lets GetObject fail quietly when Word is not running, leaving WordApp empty
        ' so that a new instance is started below.
        On Error Resume Next
        WordApp = GetObject(, "Word.Application")
        On Error GoTo err_werte
        If TypeOf WordApp Is Object Then
            'Cursor einfügen
            If WordApp.Documents.Count >= 1 And bolCursor = False Then
                If WordApp.ActiveWindow.Caption = "Textbearbeitung-Arbeitsblatt" Or WordApp.ActiveWindow.Caption = "Textbearbeitung-Kopfbogen" Then
                    ' Standard-Vorlage hier geöffnet - nur Formatierung und Schriftart übernehmen
                    GoTo werte_uebernehmen
                End If
            End If
        End If

        If bolCursor = True Then
            If TypeOf WordApp Is Object Then
                If WordApp.Documents.Count >= 1 Then
                    ' Dokument geöffnet - Rechnung an der Cursorposition einfügen
                    GoTo cursor_einfuegen
                End If
                'Kein Dokument geöffnet
                MsgBox("Es ist kein Worddokument geöffnet - bitte öffnen Sie ein Worddokument und führen Sie anschließend den Befehl erneut aus.", MsgBoxStyle.Critical, _
                       "QuanoBex RVG premium: Rechnung erstellen")
                Exit Sub
            Else
                MsgBox("Es ist kein Worddokument geöffnet - bitte öffnen Sie ein Worddokument und führen Sie anschließend den Befehl erneut aus.", MsgBoxStyle.Critical, _
                       "QuanoBex RVG premium: Rechnung erstellen")
                Exit Sub
            End If
        End If

        'Word starten, falls nicht vorhanden
        On Error Resume Next
        If WordApp Is Nothing Then
            WordApp = CreateObject("Word.Application")
        End If

        ' Clears the error left by GetObject or CreateObject so that only the Nothing test below
        ' decides.
        Err.Clear()

        If WordApp Is Nothing Then
            ' True selects the message for a Word that is registered but did not start.
            Textverarbeitung_fehlt_melden(True, True)
            bolAbbruch = True
            bolCursor = False
            Exit Sub
        End If

        With WordApp
            .Visible = True
            ' 1 is the maximized window state in Word's object model, and PageFit 0 switches page
            ' fitting off.
            .WindowState = 1
            .ActiveWindow.ActivePane.View.Zoom.PageFit = 0
            .ActiveWindow.WindowState = 1

            If intMandatSync = 1 Then
                ' Aktive Dokumente mit den Mandanten synchronisieren - nicht Standard-Unterordner mandate/mandanten
                If str_MV_AktuellesMandatName <> "" Then
                    ' Index 0 is Word's documents folder, so the save dialog opens in the client's
                    ' folder. The client name is cleared so it is used for one call only, and
                    ' later calls fall back to str_MV_AktuellesMandat.
                    WordApp.Options.DefaultFilePath(0) = (str_MV_AktuelleMandate & str_MV_AktuellesMandatName)
                    str_MV_AktuellesMandatName = ""
                Else
                    WordApp.Options.DefaultFilePath(0) = str_MV_AktuellesMandat
                End If
            End If
        End With

        ' Briefkopf-Vorlage öffnen
        On Error GoTo err_werte
        WordApp.Documents.Add(Template:=strStrafkostenVorlagenPfad & "\" & strVorlage)
        Word_auf_Programmbildschirm(WordApp)

        ' Eventuelle Textmarken aus Briefkopf holen
        lstTextmarkenFehlend.Clear()
        ' The list is rebuilt for each new document so a previous template's gaps are not reported
        ' again.
        For Each strTextmarke In TEXTMARKEN
            If Not WordApp.ActiveDocument.Bookmarks.Exists(strTextmarke) Then
                lstTextmarkenFehlend.Add(strTextmarke)
            End If
        Next

        Dim rngBerechnung As Object                         '-->Rechnungsfußzeile einfügen
        ' Without this bookmark an empty "Berechnung" mark is created at the document end
        ' (Collapse 0 collapses to the end), so the code below can always select it. The name
        ' stays in the missing list, so the notice tells the user the calculation sits at the end.
        If lstTextmarkenFehlend.Contains("Berechnung") Then
            ' Keine Textmarke -> Rechnungstext am Ende einfügen
            rngBerechnung = WordApp.ActiveDocument.Content
            rngBerechnung.Collapse(0)
            WordApp.ActiveDocument.Bookmarks.Add("Berechnung", rngBerechnung)
        End If

        ' Adressat einfügen, falls vorhanden
        If Adresse <> "" Then
            If WordApp.ActiveDocument.Bookmarks.Exists("Adressat") = True Then
                With WordApp
                    .ActiveDocument.Bookmarks("Adressat").Select
                    .Selection.TypeText(Text:=Adresse)
                End With
            End If
        End If

        ' Geschäftszeichen einfügen, falls vorhanden
        If GeschaeftszeichenR <> "" Then
            If WordApp.ActiveDocument.Bookmarks.Exists("Geschaeftsnummer") = True Then
                With WordApp
                    .ActiveDocument.Bookmarks("Geschaeftsnummer").Select
                    .Selection.TypeText(Text:=GeschaeftszeichenR)
                End With
            End If
        End If

        ' The number is written back before it is put into the document. If that fails, bolAbbruch
        ' stops the run before any number or calculation is inserted.
        If bolRechnungsnummerautomatisch Then
            ' Nummer auf Datei schreiben
            Nummer_zurueckschreiben()
            If bolAbbruch = True Then
                Exit Sub
            End If
        End If

        ' Rechnungsnummer einfügen, falls vorhanden
        If RechnungsnummerR <> "" Then

            If WordApp.ActiveDocument.Bookmarks.Exists("Rechnungsnummer") = True Then
                WordApp.ActiveDocument.Bookmarks("Rechnungsnummer").Select
            Else
                ' With no bookmark, the separator and the invoice details are typed wherever the
                ' selection stands after the previous steps.
                WordApp.Selection.TypeText(Text:="  /  ")
            End If

            With WordApp.Selection
                .TypeText(Text:=Rechnungsangaben)
            End With
        End If


        If Briefanrede <> "" Then
            WordApp.ActiveDocument.Bookmarks("Berechnung").Select
            strSchriftartname = WordApp.selection.font.name
            ' Font and size are taken from the bookmark position so the inserted invoice matches
            ' the letterhead rather than the RTF.
            dblSchriftgroesse = WordApp.selection.font.size
            ' Leerzeile nach der Briefansprache einfügen
            With WordApp.Selection
                .TypeText(Text:=Briefanrede)
                ' Two paragraph marks leave one empty line between the salutation and the
                ' calculation.
                .TypeParagraph
                .TypeParagraph
                ' strStrafkostenDocPfad is joined to the file name without a separator, so it must
                ' already end with a backslash.
                .InsertFile(FileName:=strStrafkostenDocPfad & "straftemp.rtf")
                Leeren_Absatz_entfernen(WordApp)
                WordApp.ActiveDocument.Bookmarks.Add(Name:="temp")
                ' The range runs from the start of "Berechnung" to the new "temp" mark, so it
                ' covers the salutation and the inserted calculation. The font read before the
                ' insertion is applied to all of it. For example, a bookmark in Arial 11 turns an
                ' inserted RTF set in another font into Arial 11 as well.
                With WordApp.activedocument.range(start:=WordApp.ActiveDocument.Bookmarks("Berechnung").range.start _
                    , End:=WordApp.ActiveDocument.Bookmarks("temp").range.end)
                    .select
                End With
                .font.name = strSchriftartname
                .font.size = dblSchriftgroesse
                WordApp.ActiveDocument.Bookmarks("temp").Select
                ' "temp" is removed so it does not stay behind in the finished letter.
                WordApp.ActiveDocument.Bookmarks("temp").delete
            End With
        Else
' Reached directly by the jump above when Word already shows a window with one of the two
' captions. That skips the template, the bookmark check, the address and the invoice number.
' Failing steps here go to err_werte.
werte_uebernehmen:
            WordApp.ActiveDocument.Bookmarks("Berechnung").Select
            strSchriftartname = WordApp.selection.font.name
            dblSchriftgroesse = WordApp.selection.font.size
            With WordApp.Selection
                .InsertFile(FileName:=strStrafkostenDocPfad & "straftemp.rtf")
                Leeren_Absatz_entfernen(WordApp)
                ' Einfügebereich mit Textmarke "temp"kennzeichnen
                WordApp.ActiveDocument.Bookmarks.Add(Name:="temp")
                With WordApp.activedocument.range(start:=WordApp.ActiveDocument.Bookmarks("Berechnung").range.start _
                    , End:=WordApp.ActiveDocument.Bookmarks("temp").range.end)
                    .select
                End With
                .font.name = strSchriftartname
                .font.size = dblSchriftgroesse
                WordApp.ActiveDocument.Bookmarks("temp").Select
                WordApp.ActiveDocument.Bookmarks("temp").delete
            End With
        End If

' Reached directly from the cursor check; failing steps here go to err_werte. The invoice number
' is not written back on this path.
cursor_einfuegen:
        ' Wenn Workflow dorthin weiter gegeben wird, die Rechnung in die Leerzeile einfügen
        If bolCursor = True Then
            With WordApp.Selection
                strSchriftartname = WordApp.selection.font.name
                dblSchriftgroesse = WordApp.selection.font.size
                Dim intCursorStart As Integer = .Start
                .InsertFile(FileName:=strStrafkostenDocPfad & "straftemp.rtf")
                .TypeParagraph()
                WordApp.ActiveDocument.Bookmarks.Add(Name:="temp")
                With WordApp.activedocument.range(start:=intCursorStart _
                    , End:=WordApp.ActiveDocument.Bookmarks("temp").range.end)
                    .select
                End With
                .font.name = strSchriftartname
                .font.size = dblSchriftgroesse
                WordApp.ActiveDocument.Bookmarks("temp").Select
                WordApp.ActiveDocument.Bookmarks("temp").delete
            End With
        End If

        Call EPdfErzeugen(WordApp.ActiveDocument, Nothing, False)
        ' The notice is only meaningful in template mode, where the bookmarks were checked.
        If bolCursor = False Then
            ' Fehlende Textmarken anzeigen
            Textmarken_Hinweis()
        End If
        Word_nach_vorn(WordApp)
        ' Only the reference is released; Word stays open with the document.
        WordApp = Nothing

        'Nummer aus Mandantenvorlage neu einlesen, da ja außerhalb QuanoBex-Vorlagen geschrieben werden kann
        If bolRechnungsnummerautomatisch Then
            Rechnungsnummer_ermitteln()
        End If
        ' Neue Nummer einsetzen
        frmStrafkosten.txtRNautomatisch.Text = strRechnungsnummer

        bolCursor = False
        Exit Sub 'Exit Sub nach erfolgreichem Durchlauf

err_werte:
        MsgBox("Das Programm hat folgenden Fehler gemeldet:  " & vbCrLf & Err.Description & vbCrLf & vbCrLf & "Vorlage: " & strStrafkostenVorlagenPfad & "\" & strVorlage, _
                MsgBoxStyle.Critical, "QuanoBex RVG premium: Fehlermeldung Wordaufruf")
        ' Resetting bolCursor makes the next call run in template mode again.
        bolAbbruch = True
        bolCursor = False
    End Sub

    ' OpenOfficeAufruf() 
    ' Rechnung aus Kostenvereinbarungen an OpenOffice übergeben
    ' bolCursor = false --> Ausgabedokument OpenOffice wird komplett befüllt
    ' bolCursor = true --> Rechnung wird an der Cursorposition in das geöffnete Writer-Dokument eingefügt
    Public Sub OpenOfficeAufruf()

        Dim oServiceManager As Object
        Dim oDesktop As Object
        Dim oDocument As Object
        Dim PropertyValue(0) As Object

        Dim strFilename As String = ""      '--> Filename für Dateiname am Desktop, kann auch anders benannt werden
        Dim strFileadress As String = ""         '--> Filename mit Adresse für Pfadübergabe
        Dim intNr As Integer
        Dim strNeuRechnungsnr As String

        Dim objDoctext As Object            '--> Text im Dokument
        Dim objSourcegoTo As Object         '--> Bearbeitungsbereich im Dokument
        Dim objSource As Object
        Dim oPathSettings As Object

        Dim objDocuments As Object          '--> offene Dokumente bei Cursorbearbeitung
        Dim objEnum As Object
        Dim objDocument As Object
        Dim objCursor As Object
        Dim objSelection As Object

        On Error GoTo err_OO

        If GebuehrensummeR = 0 Then
            MsgBox("Sie haben keine Gebühr oder keine Vergütungsvereinbarung eingetragen!!", vbInformation, "QuanoBex RVG premium: Fehler beim Aufruf von LibreOffice")
            bolAbbruch = True
            Exit Sub
        End If

        oServiceManager = Nothing

        On Error Resume Next
        ' Resume Next turns a failed start into an empty oServiceManager, which is reported below
        ' instead of raising err_OO.
        oServiceManager = CreateObject("com.sun.star.ServiceManager")

        On Error GoTo err_OO
        If oServiceManager Is Nothing Then
            Textverarbeitung_fehlt_melden(False, True)
            bolAbbruch = True
            bolCursor = False
            Exit Sub
        End If

        oDesktop = oServiceManager.createInstance("com.sun.star.frame.Desktop")

        PropertyValue(0) = MakePropertyValue("ReadOnly", False)

        If bolCursor = True Then
            ' Prüfen, ob ein Writer-Dokument geöffnet ist
            objDocuments = oDesktop.getComponents()
            intNr = 0
            objEnum = objDocuments.createEnumeration()
            Do While objEnum.hasMoreElements()
                objDocument = objEnum.nextElement()
                intNr += 1
            Loop

            If intNr >= 1 Then
                objDocument = oDesktop.getCurrentComponent()
                If objDocument.SupportsService("com.sun.star.text.TextDocument") = True Then
                    ' Rechnung an der aktuellen Cursorposition einfügen
                    objSelection = objDocument.CurrentController.Selection.getbyIndex(0)
                    objCursor = objDocument.Text.createTextCursorByRange(objSelection)
                    ' 100 is the normal font weight in UNO, so bold text at the cursor does not
                    ' carry into the inserted invoice.
                    objCursor.charWeight = 100
                    objCursor.insertDocumentFromURL(Replace("file:///" & strStrafkostenDocPfad & "straftemp.rtf", "\", "/", 1, -1, 0), PropertyValue)
                    objCursor.gotoNextParagraph(False)
                    objCursor.string = vbCr
                    objCursor.gotoNextParagraph(False)
                    LO_nach_vorn(objDocument)
                    ' Cursor mode skips the PDF and the bookmark notice. It goes straight to
                    ' releasing the objects and refreshing the number, and does not write the
                    ' number back.
                    GoTo cursor_uebergabe
                End If
                MsgBox("Sie haben kein LibreOffice-Writer-Dokument geöffnet." & vbCrLf & "Bitte öffnen Sie zuerst ein solches.", MsgBoxStyle.Information, _
                    "QuanoBex RVG premium: kein Dokument geöffnet")
                bolCursor = False
                Exit Sub
            End If

            MsgBox("Sie haben kein LibreOffice-Writer-Dokument geöffnet." & vbCrLf & "Bitte öffnen Sie zuerst ein solches.", MsgBoxStyle.Information, _
                "QuanoBex RVG premium: kein Dokument geöffnet")
            bolCursor = False
            Exit Sub
        End If

        ' Dir returns an empty string when the file is missing. The older template name is then
        ' tried.
        strFilename = Dir(strStrafkostenVorlagenPfad & "\" & strVorlage, vbNormal)

        If strFilename <> "" Then
            strFileadress = "file:///" & strStrafkostenVorlagenPfad & "\" & strVorlage
        Else

            ' Versuchen, Vorlage aus Vorgängerversion zu übernehmen
            strFilename = Dir(strStrafkostenVorlagenPfad & "\" & "Rechnungsvorlage.ott", vbNormal)

            If strFilename <> "" Then
                strFileadress = "file:///" & strStrafkostenVorlagenPfad & "\" & "Rechnungsvorlage.ott"
            Else
                MsgBox("In dem Ordner 'bdVorlagen' findet sich keine geeignete Vorlage. " & vbCrLf & _
                    "Diese müsste 'Rechnungsvorlage.ott' heißen." & vbCrLf & _
                    "Bitte kopieren Sie die Dateien wieder dort hin oder installieren Sie das Programm erneut.", MsgBoxStyle.Information,
                    "QuanoBex RVG premium: LibreOffice-Rechnungsvorlage fehlt")
                Exit Sub
            End If
        End If

        strFileadress = Replace(strFileadress, "\", "/") ' Ersetzen des linken Backslash mit ein normalen Slash


        oDocument = oDesktop.loadComponentFromURL(strFileadress, "_blank", 0, PropertyValue)

        objDoctext = oDocument.Text
        ' Pfad für Mandanten setzen, sofern gewünscht
        If intMandatSync = 1 Then
            Dim strPath As String
            oPathSettings = oServiceManager.createInstance("com.sun.star.util.PathSettings")
            If str_MV_AktuellesMandatName <> "" Then
                strPath = (str_MV_AktuelleMandate & str_MV_AktuellesMandatName)
                strPath = Replace(strPath, "\", "/") ' Ersetzen des linken Backslash mit ein normalen Slash
                oPathSettings.Work = "file:///" & strPath
                str_MV_AktuellesMandatName = ""
            Else
                ' This overwrites the shared str_MV_AktuellesMandat with forward slashes, and the
                ' Word path reads the same variable.
                str_MV_AktuellesMandat = Replace(str_MV_AktuellesMandat, "\", "/") ' Ersetzen des linken Backslash mit ein normalen Slash
                oPathSettings.Work = "file:///" & str_MV_AktuellesMandat
            End If
        End If

        ' Eventuelle Textmarken aus Briefkopf holen
        lstTextmarkenFehlend.Clear()
        For Each strTextmarke In TEXTMARKEN
            If Not oDocument.getBookmarks().hasByName(strTextmarke) Then
                lstTextmarkenFehlend.Add(strTextmarke)
            End If
        Next


        '--> Adressat einfügen, falls vorhanden
        If Adresse <> "" AndAlso oDocument.getBookmarks().hasByName("Adressat") Then

            ' Writer treats a lone CR as a paragraph break. Reducing CRLF to CR gives one
            ' paragraph per address line. Adresse itself is changed.
            Adresse = Replace(Adresse, vbCrLf, Chr(13))
            oDocument.getBookmarks().getByName("Adressat").getAnchor().setString(Adresse)
        End If

        'Geschäftszeichen einfügen, falls vorhanden
        '--> Behandlung des zusätzlich gegebenen Geschäftszeichens
        If GeschaeftszeichenR <> "" AndAlso oDocument.getBookmarks().hasByName("Geschaeftsnummer") Then
            oDocument.getBookmarks().getByName("Geschaeftsnummer").getAnchor().setString(GeschaeftszeichenR)
        End If

        If bolRechnungsnummerautomatisch Then
            ' Nummer auf Datei schreiben
            Nummer_zurueckschreiben()
            If bolAbbruch = True Then
                Exit Sub
            End If
        End If

        If RechnungsnummerR <> "" Then

            If oDocument.getBookmarks().hasbyname("Rechnungsnummer") Then
                oDocument.getBookmarks().getByName("Rechnungsnummer").getAnchor().setString(Rechnungsangaben)
            Else
                objDoctext = oDocument.GetText()
                objSourcegoTo = objDoctext.createTextCursor()
                ' Without the bookmark, only a short number text is written through a fresh cursor
                ' on the body text, not the full invoice details block.
                objDoctext.insertString(objSourcegoTo, "  /  Rechn.-Nr.: " & RechnungsnummerR, False)
                objSourcegoTo = Nothing
            End If
        End If

        If oDocument.getBookmarks().hasByName("Berechnung") Then
            Dim objBerechnung As Object = oDocument.getBookmarks().getByName("Berechnung").getAnchor()
            ' setString replaces the bookmark content. The cursor made from the anchor's end then
            ' places the calculation right after the salutation and its empty line.
            objBerechnung.setString(If((Briefanrede <> ""), Briefanrede & vbCr & vbCr, ""))
            ' Einfügecursor am Ende der Textmarke erzeugen
            Dim objBerechnungText As Object = objBerechnung.getText
            objSource = objBerechnung.getEnd
            objSourcegoTo = objBerechnungText.createTextCursorByRange(objSource)
        Else
            ' Without the bookmark, the calculation goes to the end of the body text, preceded by
            ' a paragraph break.
            objSource = objDoctext.getEnd()
            objSourcegoTo = objDoctext.createTextCursorByRange(objSource)

            If Briefanrede <> "" Then objDoctext.insertString(objSourcegoTo, vbCr & Briefanrede & vbCr & vbCr, False)

        End If

        'objSourcegoTo mit Gebühreninfo füllen
        objSourcegoTo.charWeight = 100 'Fettdruck zurücknehmen

        Call objSourcegoTo.insertDocumentFromURL(Replace("file:///" & strStrafkostenDocPfad & "straftemp.rtf", "\", "/", 1, -1, 0), PropertyValue)
        ' Called only after all content is inserted, so the PDF reflects the finished document.
        Call EPdfErzeugen(oDocument, oServiceManager, True)
        Call Textmarken_Hinweis()
        Call LO_nach_vorn(oDocument)

' Both modes end here. COM references are dropped so the process does not keep LibreOffice objects
' alive.
cursor_uebergabe:

        objDoctext = Nothing
        oDocument = Nothing
        oDesktop = Nothing
        oServiceManager = Nothing
        objSourcegoTo = Nothing
        oPathSettings = Nothing
        oServiceManager = Nothing
        oDesktop = Nothing
        objEnum = Nothing
        objDocuments = Nothing
        objDocument = Nothing
        objCursor = Nothing
        objSelection = Nothing

        If bolRechnungsnummerautomatisch Then
            Rechnungsnummer_ermitteln()
        End If
        frmStrafkosten.txtRNautomatisch.Text = strRechnungsnummer
        bolCursor = False
        Exit Sub 'Exit Sub nach erfolgreichem Durchlauf

err_OO:
        ' 429 is the Visual Basic error for an object that cannot be created, which here means the
        ' ServiceManager is not available.
        If Err.Number = 429 Then
            MsgBox("Fehlernummer: " & Err.Number & vbCrLf & "Beschreibung: " & Err.Description & vbCrLf & vbCrLf & "Es ist ein Fehler bei der Datenübergabe an LibreOffice aufgetreten." & vbCrLf & vbCrLf & "Offensichtlich ist LibreOffice auf Ihrem Rechner nicht installiert." & vbCrLf & "Entweder Sie holen das nach oder stellen unter Extras > Einstellungen 'Word' als Textverarbeitung ein.", _
                MsgBoxStyle.OkOnly + MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, "QuanoBex RVG premium: LibreOffice")
        Else
            MsgBox("Fehlernummer: " & Err.Number & vbCrLf & "Beschreibung: " & Err.Description & vbCrLf & vbCrLf & "Es ist ein Fehler bei der Datenübergabe an LibreOffice aufgetreten." & vbCrLf & vbCrLf & "Prüfen Sie bitte, ob die Vorlage 'Rechnungsvorlage.ott' im Ordner 'bdVorlagen' enthalten ist." & vbCrLf & "Möglicherweise ist auch eine der notwendigen Textmarken entfernt worden." & vbCrLf & "Im Handbuch ist beschrieben, wie Sie diese Textmarken wieder einfügen können.", _
                MsgBoxStyle.OkOnly + MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground, "QuanoBex RVG premium: LibreOffice")
        End If
    End Sub

    ''' <summary>
    ''' UNO calls expect PropertyValue structs. Bridge_GetStruct builds one through the COM bridge,
    ''' using a new ServiceManager on each call.
    ''' </summary>
    Function MakePropertyValue(ByVal cName As String, ByVal uValue As String) As Object

        Dim oServiceManager As Object
        Dim oStruct As Object

        oServiceManager = CreateObject("com.sun.star.ServiceManager")
        oStruct = oServiceManager.Bridge_GetStruct("com.sun.star.beans.PropertyValue")
        oStruct.Name = cName
        oStruct.Value = uValue
        MakePropertyValue = oStruct

    End Function

    ''' <summary>
    ''' Das fertige Dokument als PDF ausgeben und die E-Rechnung (ZUGFeRD) daraus erstellen
    ''' </summary>
    Friend Sub EPdfErzeugen(ByVal doc As Object, ByVal oServiceManager As Object, ByVal bolLibreOffice As Boolean)
        ' E-Rechnungsdaten bereitet Rechnung_erstellen nur für Rechnung und Vorschussrechnung vor
        If ZugferdDaten Is Nothing OrElse ZugferdListe Is Nothing Then Exit Sub
        Try
            ' Dokument zunächst als einfaches PDF in den DOC-Ordner ausgeben
            Dim strPdf As String = strStrafkostenDocPfad & "straftemp.pdf"
            If bolLibreOffice Then
                doc.storeToURL(Replace("file:///" & strPdf, "\", "/"), New Object() {MakePropertyValue("FilterName", "writer_pdf_Export")})
            Else
                ' 17 = wdExportFormatPDF
                doc.ExportAsFixedFormat(OutputFileName:=strPdf, ExportFormat:=17)
            End If
            ' E-Rechnung im Jahresordner, benannt nach Käufer und Rechnungsnummer
            Dim strZiel As String = Pfad_ERechnungen(ZugferdDaten.Rechnungsdatum.Year) & Dateiname_bilden(strKaeuferNachVorname, ZugferdDaten.Rechnungsnummer, ".pdf")
            Call New ZugferdManager().ErstelleZugferdPdf(strPdf, strZiel, ZugferdDaten, ZugferdListe)
        Catch ex As Exception
            MsgBox("Die E-Rechnung (ZUGFeRD) konnte nicht erstellt werden:" & vbCrLf & ex.Message, MsgBoxStyle.Information, "QuanoBex RVG premium: E-Rechnung")
        End Try
    End Sub

End Module
