Imports System.Collections.Concurrent
Imports System.IO
Imports System.Threading
Imports Microsoft.Win32

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Umgebung der Tests, die das Programm so zusammensetzen, wie es läuft: eine Kopie des  _
''' mitgelieferten Datensatzes hinter dem Registry-Wert "Common Documents", ein eigener  _
''' Oberflächen-Thread, und die Bedienung der Meldungen und Dialoge, die ein Test öffnet.
''' Die Lizenzprüfung bleibt bestehen: das Hauptfenster wird erst hinter ihr geöffnet.
''' </summary>
Friend NotInheritable Class Testumgebung

    Friend Shared ReadOnly Property Dokumente As String
    Friend Shared ReadOnly Property Wurzel As String

    ''' <summary>
    ''' Texte der Meldungen (MsgBox), die seit dem letzten Leeren erschienen sind
    ''' </summary>
    Friend Shared ReadOnly Meldungen As New List(Of String)
    ''' <summary>
    ''' Antworten auf die nächsten Meldungen; ist die Schlange leer, wird mit OK bzw. Ja geantwortet.
    ''' </summary>
    Friend Shared ReadOnly Antworten As New Queue(Of DialogResult)

    Private Shared ReadOnly lstBediener As New List(Of Func(Of Form, Boolean))
    Private Shared ReadOnly queAuftraege As New BlockingCollection(Of Action)
    Private Shared ReadOnly thrOberflaeche As Thread

    Shared Sub New()
        Dim strOrdner As String = Path.GetDirectoryName(New Uri(GetType(Testumgebung).Assembly.CodeBase).LocalPath)
        Do Until Directory.Exists(Path.Combine(strOrdner, "CynoRia"))
            strOrdner = Path.GetDirectoryName(strOrdner)
        Loop
        _Wurzel = strOrdner
        _Dokumente = Path.Combine(Path.GetTempPath(), "QuanoBexTests_" & Guid.NewGuid.ToString("N"))
        Daten_zuruecksetzen()

        ' Einsteiger.txt (LocalApplicationData) gehört zur Testumgebung, nicht zum Anwender.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(_Dokumente, "Anwenderdaten"))
        ' Wie start.sh: der Ersatz der Windows-Shell (stubs/desktop) protokolliert, was geöffnet wird.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(_Wurzel, "stubs", "desktop") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Environment.SetEnvironmentVariable("QUANOBEX_DESKTOP_LOG", Desktop_Protokoll)
        ' Wie start.sh: Mono hält die Registry im Ordner MONO_REGISTRY_PATH.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(_Dokumente, "Registry"))
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders")
            key.SetValue("Common Documents", _Dokumente)
        End Using

        thrOberflaeche = New Thread(AddressOf Schleife) With {.IsBackground = True, .Name = "Oberfläche"}
        thrOberflaeche.SetApartmentState(ApartmentState.STA)
        thrOberflaeche.Start()
    End Sub

    ''' <summary>
    ''' Den Datensatz neu aus dem Repository kopieren (Registry-Ordner bleibt)
    ''' </summary>
    Friend Shared Sub Daten_zuruecksetzen()
        Dim strDaten As String = Path.Combine(_Dokumente, "QuanoBexData")
        If Directory.Exists(strDaten) Then Directory.Delete(strDaten, True)
        Kopieren(Path.Combine(_Wurzel, "CynoRia", "data", "QuanoBexData"), strDaten)
    End Sub

    Private Shared Sub Kopieren(strVon As String, strNach As String)
        Directory.CreateDirectory(strNach)
        For Each strDatei As String In Directory.GetFiles(strVon)
            File.Copy(strDatei, Path.Combine(strNach, Path.GetFileName(strDatei)))
        Next
        For Each strUnter As String In Directory.GetDirectories(strVon)
            Kopieren(strUnter, Path.Combine(strNach, Path.GetFileName(strUnter)))
        Next
    End Sub

    Friend Shared ReadOnly Property Desktop_Protokoll As String
        Get
            Return Path.Combine(_Dokumente, "Desktop.log")
        End Get
    End Property

    ''' <summary>
    ''' Wartet, bis der Shell-Ersatz eine Zeile protokolliert hat, die strTeil enthält (er läuft als eigener Prozess).
    ''' </summary>
    Friend Shared Function Geoeffnet(strTeil As String) As String
        For i As Integer = 1 To 50
            If File.Exists(Desktop_Protokoll) Then
                Dim strZeile = File.ReadAllLines(Desktop_Protokoll).LastOrDefault(Function(z) z.Contains(strTeil))
                If strZeile IsNot Nothing Then Return strZeile
            End If
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    Friend Shared Function Systemdatei(strName As String) As String
        Return Path.Combine(_Dokumente, "QuanoBexData", "QuanoBex-RVGpremium", "System", strName)
    End Function

    Private Shared Sub Schleife()
        AddHandler Application.Idle, AddressOf Leerlauf
        ' Auch wenn die Nachrichtenschlange nie leer wird (kein Idle), kommen Dialoge an die Reihe.
        Dim tmr As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler tmr.Tick, AddressOf Leerlauf
        tmr.Start()
        For Each a As Action In queAuftraege.GetConsumingEnumerable
            a.Invoke()
        Next
    End Sub

    ''' <summary>
    ''' Führt den Test-Schritt auf dem Oberflächen-Thread aus und gibt seine Ausnahme weiter.
    ''' </summary>
    Friend Shared Sub Ausfuehren(a As Action)
        Dim ex As Exception = Nothing
        Using fertig As New ManualResetEventSlim
            queAuftraege.Add(Sub()
                                 Try
                                     a.Invoke()
                                     Application.DoEvents()
                                 Catch e As Exception
                                     ex = e
                                 Finally
                                     lstBediener.Clear()
                                     fertig.Set()
                                 End Try
                             End Sub)
            If Not fertig.Wait(TimeSpan.FromSeconds(60)) Then
                ' Offene Dialoge schließen, damit der Oberflächen-Thread für die nächsten Tests frei wird
                Dim lstOffen = Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot frmHaupt).ToList
                For Each f As Form In lstOffen
                    f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                Next
                fertig.Wait(TimeSpan.FromSeconds(10))
                Throw New TimeoutException("Der Test-Schritt ist nicht fertig geworden; offen: " & String.Join(", ", lstOffen.Select(Function(f) f.Text)) & vbLf & "Meldungen: " & String.Join(" | ", Meldungen))
            End If
        End Using
        If ex IsNot Nothing Then Throw New Exception(If(ex.InnerException, ex).ToString & vbLf & "Meldungen: " & String.Join(" | ", Meldungen), ex)
    End Sub

    ''' <summary>
    ''' Bedient den nächsten Dialog des Typs T, sobald er aufgeht (wie ein Anwender).
    ''' </summary>
    Friend Shared Sub Bedienen(Of T As Form)(a As Action(Of T))
        lstBediener.Add(Function(f As Form)
                            If Not TypeOf f Is T OrElse Not f.Visible Then Return False
                            ' Erst nach den Ereignissen des Öffnens (Shown) bedienen
                            f.BeginInvoke(New MethodInvoker(Sub()
                                                                Try
                                                                    a.Invoke(DirectCast(f, T))
                                                                Catch ex As Exception
                                                                    Meldungen.Add("Bedienung von " & f.Text & ": " & ex.ToString)
                                                                End Try
                                                            End Sub))
                            Return True
                        End Function)
    End Sub

    ''' <summary>
    ''' Speichert die Rechnung wie ein Anwender unter strName in den Dokumenten, beginnt mit "Neu" eine leere  _
    ''' und öffnet die gespeicherte Datei wieder.
    ''' </summary>
    Friend Shared Sub Speichern_und_wieder_oeffnen(frm As frmStrafkosten, strName As String)
        Dim strDatei As String = Path.Combine(Dokumente, strName)
        Datei_waehlen(strDatei)
        frm.ToolStripMenuItemSpeichernUnter.PerformClick()
        frm.ToolStripButtonNeu.PerformClick()
        Datei_waehlen(strDatei)
        frm.ToolStripButtonOeffnen.PerformClick()
    End Sub

    ''' <summary>
    ''' Bedient den nächsten Datei-Dialog (Öffnen, Speichern unter) wie ein Anwender: Dateiname  _
    ''' eintragen und bestätigen. Vorschlag erhält den Namen, den das Programm vorgeschlagen hat.
    ''' </summary>
    Friend Shared Sub Datei_waehlen(strPfad As String, Optional Vorschlag As Action(Of String) = Nothing)
        lstBediener.Add(Function(f As Form)
                            If f.GetType.Name <> "DialogForm" OrElse Not f.Visible Then Return False
                            f.BeginInvoke(New MethodInvoker(Sub()
                                                                Dim lstAlle As New List(Of Control)
                                                                Dim sammeln As Action(Of Control) = Nothing
                                                                sammeln = Sub(c)
                                                                              lstAlle.Add(c)
                                                                              For Each k As Control In c.Controls : sammeln(k) : Next
                                                                          End Sub
                                                                sammeln(f)
                                                                Dim cbo = lstAlle.OfType(Of ComboBox).First(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                                                                Vorschlag?.Invoke(cbo.Text)
                                                                cbo.Text = strPfad
                                                                CType(f.AcceptButton, Button).PerformClick()
                                                            End Sub))
                            Return True
                        End Function)
    End Sub

    ''' <summary>
    ''' Bedient den nächsten Ordner-Dialog: den angebotenen Ordner bestätigen.
    ''' </summary>
    Friend Shared Sub Ordner_bestaetigen()
        lstBediener.Add(Function(f As Form)
                            If f.GetType.Name <> "DialogForm" OrElse Not f.Visible Then Return False
                            f.BeginInvoke(New MethodInvoker(Sub() CType(f.AcceptButton, Button).PerformClick()))
                            Return True
                        End Function)
    End Sub

    Private Shared Sub Leerlauf(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If f.GetType.Name = "MessageBoxForm" Then
                If Not f.Visible Then Continue For
                Dim fld = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Meldungen.Add(CStr(fld?.GetValue(f)))
                f.DialogResult = If(Antworten.Count > 0, Antworten.Dequeue, Meldung_Vorgabe(f))
            Else
                For Each b In lstBediener.ToList
                    If b.Invoke(f) Then lstBediener.Remove(b) : Exit For
                Next
            End If
        Next
    End Sub

    Private Shared Function Meldung_Vorgabe(f As Form) As DialogResult
        Dim fld = f.GetType.GetField("msgbox_buttons", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim btn As MessageBoxButtons = If(fld Is Nothing, MessageBoxButtons.OK, CType(fld.GetValue(f), MessageBoxButtons))
        Select Case btn
            Case MessageBoxButtons.YesNo, MessageBoxButtons.YesNoCancel
                Return DialogResult.Yes
            Case Else
                Return DialogResult.OK
        End Select
    End Function

    Private Shared frmHaupt As frmStrafkosten

    ''' <summary>
    ''' Das Hauptfenster, wie es nach dem Programmstart hinter der Lizenzprüfung (frmDemo) steht,  _
    ''' mit einer neuen Rechnung ("Neu"). Wie im Programm wird es einmal angelegt.
    ''' </summary>
    Friend Shared Function Hauptfenster_oeffnen() As frmStrafkosten
        Meldungen.Clear()
        Antworten.Clear()
        If frmHaupt Is Nothing OrElse frmHaupt.IsDisposed Then
            ' Der Zähler ist modulweit; ein neues Hauptfenster beginnt wie der Programmstart ohne Gebühren.
            modVariablen.intGebuehrenAnzahl = 0
            frmHaupt = Global.CynoRia.My.MyProject.Forms.frmStrafkosten
            ' Hinter der Lizenzprüfung; die Befehlszeile des Testprozesses ist keine Rechnungsdatei.
            For Each strFeld As String In {"bolProgrammstart", "bolProgrammstart2"}
                GetType(frmStrafkosten).GetField(strFeld, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frmHaupt, False)
            Next
            frmHaupt.Show()
        Else
            frmHaupt.ToolStripButtonNeu.PerformClick()
        End If
        Application.DoEvents()
        Meldungen.Clear()
        Return frmHaupt
    End Function

    ''' <summary>
    ''' Ein privates Element des Hauptfensters aufrufen, wie es ein Ereignis des Fensters tut
    ''' </summary>
    Friend Shared Function Aufrufen(frm As Object, strName As String, ParamArray args() As Object) As Object
        Dim mi = frm.GetType.GetMethod(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static)
        Return mi.Invoke(frm, args)
    End Function

    Friend Shared Function Feld(Of T)(frm As Object, strName As String) As T
        Const bf = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim fi = frm.GetType.GetField(strName, bf)
        ' WithEvents-Felder sind Eigenschaften
        If fi Is Nothing Then Return CType(frm.GetType.GetProperty(strName, bf).GetValue(frm), T)
        Return CType(fi.GetValue(frm), T)
    End Function

End Class
