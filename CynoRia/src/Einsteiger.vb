' Stores beginner-mode settings as "Key=Value" lines in a UTF-8 text file in the local application
' data folder. Every public member reads the whole file with Lesen, changes the dictionary, and
' writes it all back with Schreiben, so no state is kept in memory between calls. The mode is on
' by default. Durchgang_zaehlen counts runs per program and asks once per program from the third
' run on. Both dialogs switch the mode off through An when the user answers Yes, and re-enabling
' the mode clears all run counters and question flags.
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text

<System.ComponentModel.DesignerCategory("Code")>
Friend NotInheritable Class Einsteiger
   ' =====================================================================
   ' Einsteiger-Modus: Schalter und Durchgangszähler.
   '
   ' Die Einstellungen liegen im Datenordner (%LOCALAPPDATA%\QuanoBex):
   '
   '   Einsteiger.txt – "Key=Wert"-Zeilen, UTF-8:
   '                    "An" (1/0), "Durchgaenge<Programm>" (Zahl),
   '                    "Gefragt<Programm>" (1/0).
   ' =====================================================================

   Private Sub New()
   End Sub

   ''' <summary>
   ''' The path is built again on each access; the folder is only created when writing.
   ''' </summary>
   Private Shared ReadOnly Property Datei As String
      Get
         Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "QuanoBex", "Einsteiger.txt")
      End Get
   End Property

   ' --- Einstellungsdatei (Klartext) ---------------------------------------
   Private Shared Function Lesen() As Dictionary(Of String, String)
      ' Keys ignore case, so "an" and "An" are the same setting.
      Dim werte As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
      Try
         If File.Exists(Datei) Then
            ' The file is read in one call, so a read error leaves the dictionary empty and every
            ' setting falls back to its default.
            For Each strZeile As String In File.ReadAllLines(Datei, Encoding.UTF8)
               Dim i As Integer = strZeile.IndexOf("="c)
               ' Lines without "=" or starting with "=" are skipped. The value may itself contain
               ' "=" because the split is at the first one. A later duplicate key overwrites an
               ' earlier one.
               If i > 0 Then werte(strZeile.Substring(0, i).Trim()) = strZeile.Substring(i + 1).Trim()
            Next strZeile
         End If
      Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
      End Try
      Return werte
   End Function

   Private Shared Sub Schreiben(werte As Dictionary(Of String, String))
      Try
         ' The whole file is rewritten from the dictionary. IO and access errors are swallowed, so
         ' a failed save loses the change without notice.
         Directory.CreateDirectory(Path.GetDirectoryName(Datei))
         Dim zeilen As New List(Of String)
         For Each eintrag As KeyValuePair(Of String, String) In werte
            zeilen.Add(eintrag.Key & "=" & eintrag.Value)
         Next eintrag
         File.WriteAllLines(Datei, zeilen, Encoding.UTF8)
      Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
      End Try
   End Sub

   ' --- Modus an/aus -------------------------------------------------------
   Public Shared Property An As Boolean
      Get
         ' Only an explicit "0" means off; a missing key or any other value, such as "1" or "ja",
         ' counts as on.
         Dim werte As Dictionary(Of String, String) = Lesen()
         ' Standard: an (neuer Nutzer)
         Return Not werte.ContainsKey("An") OrElse werte("An") <> "0"
      End Get
      Set(value As Boolean)
         Dim werte As Dictionary(Of String, String) = Lesen()
         ' Counters are reset only when switching from a stored "0" to on. Setting True while
         ' already on keeps them. The key list is copied because removing entries while
         ' enumerating the dictionary would throw.
         If value AndAlso werte.ContainsKey("An") AndAlso werte("An") = "0" Then
            ' Erneutes Einschalten: Durchgänge und Nachfragen beginnen von vorn.
            For Each strSchluessel As String In New List(Of String)(werte.Keys)
               If strSchluessel.StartsWith("Durchgaenge", StringComparison.OrdinalIgnoreCase) OrElse
                  strSchluessel.StartsWith("Gefragt", StringComparison.OrdinalIgnoreCase) Then
                  werte.Remove(strSchluessel)
               End If
            Next strSchluessel
         End If
         werte("An") = If(value, "1", "0")
         Schreiben(werte)
      End Set
   End Property

   ' --- Durchgänge protokollieren / Fragezyklus ----------------------------
   Public Shared Function Durchgang_zaehlen(strProgramm As String) As Boolean
      Dim werte As Dictionary(Of String, String) = Lesen()
      Dim lngZaehler As Integer = 0
      ' An unparsable value leaves the counter at 0, so counting restarts at 1.
      If werte.ContainsKey("Durchgaenge" & strProgramm) Then Integer.TryParse(werte("Durchgaenge" & strProgramm), lngZaehler)
      lngZaehler += 1
      werte("Durchgaenge" & strProgramm) = CStr(lngZaehler)
      ' Ab dem dritten Durchgang nachfragen; einmal pro Programm.
      Dim bolAnzeigen As Boolean = (lngZaehler >= 3) AndAlso Not werte.ContainsKey("Gefragt" & strProgramm)
      ' Example: stored "2" becomes 3 with no "Gefragt" key, so True is returned and the flag is
      ' set. Run 4 returns False. The mode state is not checked here.
      If bolAnzeigen Then werte("Gefragt" & strProgramm) = "1"
      Schreiben(werte)
      Return bolAnzeigen
   End Function

   ' --- Dialoge (Titel = aufrufendes Formular) ------------------------------
   Public Shared Function Beenden_bestaetigen(strTitel As String) As Boolean
      ' False for any answer but Yes; then nothing is saved.
      If MsgBox("Einsteiger-Modus beenden?" & vbCrLf & vbCrLf &
                "Der Einsteiger-Modus lässt sich in den Einstellungen wieder einschalten.",
                vbYesNo Or vbQuestion, strTitel) <> vbYes Then Return False
      An = False
      Return True
   End Function

   Public Shared Function Nach_Durchgaengen_fragen(strTitel As String) As Boolean
      If MsgBox("Sie kennen sich jetzt aus. Einsteiger-Modus beenden?" & vbCrLf & vbCrLf &
                "Ja: Die Schritthinweise erscheinen nicht mehr (in den Einstellungen wieder einschaltbar)." & vbCrLf &
                "Nein: Die Hinweise werden weiter angezeigt.",
                vbYesNo Or vbQuestion, strTitel) <> vbYes Then Return False
      ' Switching off keeps the "Gefragt" flags, so this question is not repeated until the mode
      ' is turned on again.
      An = False
      Return True
   End Function
End Class
