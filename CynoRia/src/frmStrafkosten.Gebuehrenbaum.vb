' Builds and drives the fee tree of the form and keeps related settings in step. tv_Einlesen reads
' a text file into tvTreeView, and clsGrundeinstellungen names that file for the active intRVG. It
' then picks a start node: the user's saved start node first, else STANDARD_STARTLISTE, else a
' fixed set of expanded branches. Mouse clicks, keyboard selection and an opened leaf start node
' all load the chosen node through TreeViewSonderfaellelesen and
' Gemeinsamer_Wert_Schalter_aktualisieren. The saved start node is kept as a '|'-joined path of
' node keys, written by Knoten_Pfad and resolved by Knoten_zum_Pfad. Letterhead templates are
' listed for the chosen word processor, and on first show the per-user file association for two
' extensions is refreshed.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Partial Public Class frmStrafkosten
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Holds the result of objGebuehren.GebuehrenLesen and is reloaded by RVG_aktivieren whenever
    ''' the version actually changes.
    ''' </summary>
    Public objNeuGebuehren As Object

    ''' <summary>
    ''' Switches the form to another RVG version. Non-positive or unchanged values return at once,
    ''' so repeated calls with the same version rebuild nothing. Otherwise the fee data and tree are
    ''' reloaded, the selection list is emptied and the hint label and logo are shown again before
    ''' RVG_Felder_einstellen runs.
    ''' </summary>
    Private Sub RVG_aktivieren(ByVal intVersion As Integer)

        If intVersion <= 0 Then Return
        If intVersion = intRVG Then Return

        ' intRVG must be set before tv_Einlesen, because the path of the tree file is built from
        ' it.
        intRVG = intVersion
        ToolStripButtonRVG.Text = "RVG " & CStr(intRVG)
        objNeuGebuehren = objGebuehren.GebuehrenLesen

        ' Clearing comes first because tv_Einlesen only adds nodes; without it, keys from the old
        ' version would remain and Find could return those nodes.
        tvTreeView.Nodes.Clear()
        tv_Einlesen()
        lvAuswahl2.Items.Clear()
        lblHinweis.Visible = True
        PicBoxLogo.Visible = True

        RVG_Felder_einstellen()

    End Sub
    ''' <summary>
    ''' Once the form is visible, lays out the side panel, calculation area and logo, runs the
    ''' automatic update check and then refreshes the file association.
    ''' </summary>
    Private Sub frmStrafkosten_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Mono raises Shown also for a form that Load has already closed (licence check, missing system files).
        If Not IsHandleCreated Then Return

        Seitenleiste_einstellen(panelVerfahrensdaten.Visible, SplitContainerMain.SplitterDistance)
        Berechnung_Layout()
        Logo_Layout()

        bolUpdateManuell = False            ' Autoupdate-Abfrage ist automatisch
        frmAutoUpdate.Update30Tage()

        ' Die Dateiverknüpfung für .lsr-Dateien beim Programmstart auf den Programmpfad aktualisieren, falls
        ' der Programmordner geändert wurde (z.B. weil das Programm von .\bin\ nach .\ verschoben wurde).

        Dateiverknuepfung_sichern()

    End Sub
    ''' <summary>
    ''' Writes the per-user file association under HKCU\Software\Classes: the open command points at
    ''' the running executable, a display name and an icon are set on the ProgID, and .lsr and .lsv
    ''' are both mapped to it. Any exception is logged through clsErrorReport.Log2SysTemp instead of
    ''' being shown to the user.
    ''' </summary>
    Private Sub Dateiverknuepfung_sichern()

        Dim strProgrammpfad As String = Application.ExecutablePath


        ' Nichts tun, wenn das Programm in einem .\bin\-Unterordner läuft

        If strProgrammpfad.IndexOf("\bin\", StringComparison.OrdinalIgnoreCase) >= 0 Then Return


        Try

            ' Programmaufruf mit angehängten Anführungszeichen bis zum Platzhalter %1

            Dim strProgrammaufruf As String = """" & strProgrammpfad & """ ""%1"""


            ' CreateSubKey opens the key or creates it. A missing value reads as Nothing, which
            ' CStr turns into "" and so never matches the command. The Return leaves the whole
            ' method, so the name, icon and extension keys are rewritten only when the command
            ' changed. Example: running from C:\App\x.exe stores "C:\App\x.exe" "%1".
            Using objReg As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\QuanoBex.RVGpremium.Rechnung\shell\open\command")

                ' Prüfen, ob der Pfad wirklich geändert wurde; falls nicht, unnötigen Schreibvorgang vermeiden

                If CStr(objReg.GetValue("")) = strProgrammaufruf Then Return

                ' Standardwert, der den Programmpfad enthält, aktualisieren

                objReg.SetValue("", strProgrammaufruf)

            End Using


            Using objReg As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\QuanoBex.RVGpremium.Rechnung")

                objReg.SetValue("", "QuanoBex RVG premium-Rechnung")

            End Using


            Using objReg As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\QuanoBex.RVGpremium.Rechnung\DefaultIcon")

                ' The ",0" suffix selects the first icon embedded in the executable.
                objReg.SetValue("", strProgrammpfad & ",0")

            End Using


            ' Both extensions point to the same ProgID, so either one opens through the command
            ' written above.
            For Each strDateitypErweiterung In {".lsr", ".lsv"}

                Using objReg As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\" & strDateitypErweiterung)

                    objReg.SetValue("", "QuanoBex.RVGpremium.Rechnung")

                End Using

            Next

        Catch ex As Exception

            clsErrorReport.Log2SysTemp(ex, False)

        End Try

    End Sub
    ''' <summary>
    ''' Skips saving when bolAbbruch is set, which tv_Einlesen does when the tree file is not
    ''' configured. Otherwise it stores the window size and then the settings through
    ''' objGrundeinstellungen, keeping the returned flag in bolGrundeinstellungen.
    ''' </summary>
    Private Sub frmStrafkosten_FormClosed(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.FormClosedEventArgs) _
            Handles Me.FormClosed

        If bolAbbruch Then Exit Sub
        Formular.Fenstergroesse_speichern(Me)

        bolGrundeinstellungen = objGrundeinstellungen.Konstanten_speichern

    End Sub

    ''' <summary>
    ''' Builds the tree from the file line by line. Lines containing 1xx, 2xx or 3xx become roots.
    ''' Lines with 1yyy or 2yyy become children of the last such root, 1zzzz or 2zzzz lines children
    ''' of the last yyy node, and 11111 lines children of the last zzzz node. For marked lines the
    ''' first 3, 4 or 5 characters are cut off, and the rest is split at the first '|' into display
    ''' text and key.
    ''' </summary>
    Private Sub tv_Einlesen()

        Dim ndKnoten As TreeNode
        Dim Zeile As String
        Dim intLaenge As Integer, intVersatz As Integer, intFreeFile As Integer
        Dim strKnotenPfad As String, strKnotenPfadSicher As String, strKnotenPfadSicher1 As String

        ' Knoten einlesen

        Dim objErweiterteEinstellungen As New clsGrundeinstellungen
        ' Any runtime error jumps to Fehler, which closes the file if it is still open and shows
        ' the message; the tree then stays partly filled. This includes Find(...)(0) on a parent
        ' key that is not in the tree yet.
        On Error GoTo Fehler

        ' An empty path from the settings is treated like a removed file: bolAbbruch is set and
        ' the method leaves before any node is selected.
        If Not objErweiterteEinstellungen("RVG_" & _
        intRVG & "\" & "Straf_Ordner.txt") = "" Then

            intVersatz = 1
            strKnotenPfad = ""
            strKnotenPfadSicher = ""
            strKnotenPfadSicher1 = ""

            intFreeFile = FreeFile()

            FileOpen(intFreeFile, objErweiterteEinstellungen("RVG_" & intRVG & _
            "\" & "Straf_Ordner.txt"), OpenMode.Input)

            Do Until EOF(intFreeFile)
                Zeile = LineInput(intFreeFile)

                ' InStr searches the whole line and the branches are tested in this order, so the
                ' first marker found wins. Example: "1xxStrafsachen|4 Strafsachen" becomes a root
                ' with key "4 Strafsachen" and text "Strafsachen", and strKnotenPfad remembers
                ' that key for the child lines that follow.
                If InStr(1, Zeile, "1xx") > 0 Then
                    intLaenge = Len(Zeile)
                    Zeile = Microsoft.VisualBasic.Right(Zeile, intLaenge - 3)
                    ndKnoten = tvTreeView.Nodes.Add(Knoten_Schluessel(Zeile), Knoten_Text(Zeile), 0, 1)
                    strKnotenPfad = Knoten_Schluessel(Zeile)
                ElseIf InStr(1, Zeile, "3xx") > 0 Then
                    intLaenge = Len(Zeile)
                    Zeile = Microsoft.VisualBasic.Right(Zeile, intLaenge - 3)
                    ndKnoten = tvTreeView.Nodes.Add(Knoten_Schluessel(Zeile), Knoten_Text(Zeile), 0, 1)
                    ' Same as the 1xx case, except the node is drawn in Farbe.Akzent.
                    ndKnoten.ForeColor = Farbe.Akzent
                    strKnotenPfad = Knoten_Schluessel(Zeile)
                ElseIf InStr(1, Zeile, "2xx") > 0 Then
                    intLaenge = Len(Zeile)
                    Zeile = Microsoft.VisualBasic.Right(Zeile, intLaenge - 3)
                    ndKnoten = tvTreeView.Nodes.Add(Knoten_Schluessel(Zeile), Knoten_Text(Zeile), 2, 3)
                    strKnotenPfad = Knoten_Schluessel(Zeile)
                ElseIf InStr(1, Zeile, "1yyy") > 0 Then
                    intLaenge = Len(Zeile)
                    Zeile = Microsoft.VisualBasic.Right(Zeile, intLaenge - 4)
                    ' Find searches every level by key and takes the first hit, so a parent key
                    ' must be unique in the tree for the child to land under the intended node.
                    ndKnoten = tvTreeView.Nodes.Find(strKnotenPfad, True)(0).Nodes.Add(Knoten_Schluessel(Zeile), Knoten_Text(Zeile), 0, 1)
                    strKnotenPfadSicher = Knoten_Schluessel(Zeile)
                ElseIf InStr(1, Zeile, "2yyy") > 0 Then
                    intLaenge = Len(Zeile)
                    Zeile = Microsoft.VisualBasic.Right(Zeile, intLaenge - 4)
                    ndKnoten = tvTreeView.Nodes.Find(strKnotenPfad, True)(0).Nodes.Add(Knoten_Schluessel(Zeile), Knoten_Text(Zeile), 2, 3)
                    strKnotenPfadSicher = Knoten_Schluessel(Zeile)
                ElseIf InStr(1, Zeile, "1zzzz") > 0 Then
                    intLaenge = Len(Zeile)
                    Zeile = Microsoft.VisualBasic.Right(Zeile, intLaenge - 5)
                    ndKnoten = tvTreeView.Nodes.Find(strKnotenPfadSicher, True)(0).Nodes.Add(Knoten_Schluessel(Zeile), Knoten_Text(Zeile), 0, 1)
                    strKnotenPfadSicher1 = Knoten_Schluessel(Zeile)
                ElseIf InStr(1, Zeile, "2zzzz") > 0 Then
                    intLaenge = Len(Zeile)
                    Zeile = Microsoft.VisualBasic.Right(Zeile, intLaenge - 5)
                    ndKnoten = tvTreeView.Nodes.Find(strKnotenPfadSicher, True)(0).Nodes.Add(Knoten_Schluessel(Zeile), Knoten_Text(Zeile), 2, 3)
                    strKnotenPfadSicher1 = Knoten_Schluessel(Zeile)
                ElseIf InStr(1, Zeile, "11111") > 0 Then
                    intLaenge = Len(Zeile)
                    Zeile = Microsoft.VisualBasic.Right(Zeile, intLaenge - 5)
                    ndKnoten = tvTreeView.Nodes.Find(strKnotenPfadSicher1, True)(0).Nodes.Add(Knoten_Schluessel(Zeile), Knoten_Text(Zeile), 2, 3)
                Else
                    ' A line without a marker keeps its full text and becomes a root with image
                    ' indices 1 and 2.
                    ndKnoten = tvTreeView.Nodes.Add(Knoten_Schluessel(Zeile), Knoten_Text(Zeile), 1, 2)
                End If

            Loop

            ' intFreeFile is reset to 0 so that the handler at Fehler does not try to close the
            ' file a second time if a later step fails.
            FileClose(intFreeFile)
            intFreeFile = 0

        Else
            MsgBox("Die Systemdatei 'Straf_Ordner.txt' wurde entfernt. Bitte korrigieren Sie dies.", _
            MsgBoxStyle.Critical, "QuanoBex RVG premium-Programmstart")
            bolAbbruch = True
            Exit Sub

        End If

        ' letzte ausgewählte Liste (oder Standardliste) einlesen und markieren
        ' falls nichts zum Markieren gefunden wird, zu fetten Gebührentiteln expandieren

        If Startknoten_oeffnen() Then Return

        ' Runs only when no saved start node was opened; the default list is looked up by key
        ' anywhere in the tree.
        Dim lstSuchergebnisse As TreeNode() = tvTreeView.Nodes.Find(STANDARD_STARTLISTE, True)

        If lstSuchergebnisse.Length > 0 Then
            With lstSuchergebnisse(0)
                If .Parent IsNot Nothing Then .Parent.Expand()
                .EnsureVisible()
                tvTreeView.SelectedNode = lstSuchergebnisse(0)
                ' While Einsteiger.An is set, the default list is only selected, not loaded, and
                ' the hint and logo stay visible.
                If Not Einsteiger.An Then
                    lblHinweis.Visible = False
                    PicBoxLogo.Visible = False
                    TreeViewSonderfaellelesen(.Name, False)
                    Gemeinsamer_Wert_Schalter_aktualisieren(lstSuchergebnisse(0))
                End If
                ' Putting the parent at the top keeps the group heading visible above the selected
                ' node.
                tvTreeView.TopNode = If(.Parent Is Nothing, lstSuchergebnisse(0), .Parent)
            End With
            Exit Sub
        End If

        ' Fallback when no start node is found: roots whose key begins with 2 to 5 followed by a
        ' space are expanded, then fixed branches. Indexing Nodes by an absent key returns
        ' Nothing, so a missing branch makes the chained call fail and end in Fehler.
        For Each tnParent As TreeNode In tvTreeView.Nodes
            Select Case Microsoft.VisualBasic.Left(tnParent.Name, 2)
                Case "2 ", "3 ", "4 ", "5 "
                    tnParent.Expand()
            End Select
        Next

        tvTreeView.Nodes("4 Strafsachen").Nodes("Gebühren des Verteidigers").Expand()
        tvTreeView.Nodes("5 Bußgeldsachen").Nodes("Gebühren des Verteidigers (Bußgeld)").Expand()
        tvTreeView.Nodes("4 Strafsachen").Nodes("Gebühren des Verteidigers").Nodes("Gerichtliches Verfahren").Expand()
        Dim ndParent As TreeNode = tvTreeView.Nodes("4 Strafsachen").Nodes("Gebühren des Verteidigers")
        tvTreeView.SelectedNode = ndParent
        Exit Sub

Fehler:
        If intFreeFile <> 0 Then FileClose(intFreeFile)
        MsgBox("Das Programm hat folgenden Fehler gemeldet: " & vbNewLine & Err.Description, MsgBoxStyle.Critical, _
        "QuanoBex RVG premium: Fehlermeldung Gebühren einlesen")

    End Sub
    ''' <summary>
    ''' Builds the key path from the root down to the node, joined by '|'; a leaf X under B under
    ''' root A gives "A|B|X". Knoten_zum_Pfad reverses this.
    ''' </summary>
    Private Shared Function Knoten_Pfad(nd As TreeNode) As String
        Dim strPfad = nd.Name
        While nd.Parent IsNot Nothing
            nd = nd.Parent
            strPfad = nd.Name & "|" & strPfad
        End While
        Return strPfad
    End Function
    ''' <summary>
    ''' Walks the collections one level per path segment. Any name that is not found yields Nothing,
    ''' so a saved path whose nodes are gone is ignored instead of causing an error.
    ''' </summary>
    Private Function Knoten_zum_Pfad(strPfad As String) As TreeNode
        Dim nd As TreeNode = Nothing, ndc = tvTreeView.Nodes
        For Each strName In strPfad.Split("|"c)
            If Not ndc.ContainsKey(strName) Then Return Nothing
            nd = ndc(strName)
            ndc = nd.Nodes
        Next
        Return nd
    End Function
    ''' <summary>
    ''' Returns True only when strStartknoten resolves to a node. A branch is just expanded and
    ''' selected, while a leaf is loaded as if clicked, hiding the hint and logo regardless of
    ''' Einsteiger.An.
    ''' </summary>
    Private Function Startknoten_oeffnen() As Boolean
        If strStartknoten = "" Then Return False
        Dim nd = Knoten_zum_Pfad(strStartknoten)
        If nd Is Nothing Then Return False
        nd.EnsureVisible()
        tvTreeView.SelectedNode = nd
        If nd.Nodes.Count > 0 Then
            nd.Expand()
        Else
            lblHinweis.Visible = False
            PicBoxLogo.Visible = False
            TreeViewSonderfaellelesen(nd.Name, False)
            Gemeinsamer_Wert_Schalter_aktualisieren(nd)
        End If
        tvTreeView.TopNode = If(nd.Parent Is Nothing, nd, nd.Parent)
        Return True
    End Function
    ''' <summary>
    ''' The two menu items are attached only on the first call. The node is stored in
    ''' ndBaumRechtsklick for the click handlers. The check mark shows whether this node is the
    ''' saved start node, and the reset entry is enabled only while a start node is saved.
    ''' </summary>
    Private Sub Baum_Kontextmenue_zeigen(nd As TreeNode, ptMaus As Point)
        If cmsBaum.Items.Count = 0 Then
            cmsBaum.Items.AddRange({tsmiStartknoten, tsmiStartknotenStandard})
        End If
        ndBaumRechtsklick = nd
        tsmiStartknoten.Checked = strStartknoten = Knoten_Pfad(nd)
        tsmiStartknotenStandard.Enabled = (strStartknoten <> "")
        cmsBaum.Show(tvTreeView, ptMaus)
    End Sub
    Private Sub tsmiStartknoten_Click(sender As Object, e As EventArgs) Handles tsmiStartknoten.Click
        If ndBaumRechtsklick IsNot Nothing Then
            Dim strPfad = Knoten_Pfad(ndBaumRechtsklick)
            ' Works as a toggle: choosing the current start node again clears it, and any other
            ' node replaces it. The settings are saved straight away.
            strStartknoten = If(strStartknoten = strPfad, "", strPfad)
            bolGrundeinstellungen = objGrundeinstellungen.Konstanten_speichern
        End If
    End Sub
    Private Sub tsmiStartknotenStandard_Click(sender As Object, e As EventArgs) Handles tsmiStartknotenStandard.Click
        strStartknoten = ""
        bolGrundeinstellungen = objGrundeinstellungen.Konstanten_speichern
    End Sub

    ''' <summary>
    ''' Returns the part after the first '|', or the whole line when there is none; "Text|Key" gives
    ''' "Key".
    ''' </summary>
    Private Function Knoten_Schluessel(ByVal strZeile As String) As String

        If InStr(strZeile, "|") > 0 Then
            Knoten_Schluessel = Mid(strZeile, InStr(strZeile, "|") + 1)
        Else
            Knoten_Schluessel = strZeile
        End If

    End Function
    ''' <summary>
    ''' Counterpart of Knoten_Schluessel returning the part before the first '|'; "Text|Key" gives
    ''' "Text", and a line without '|' serves as both text and key.
    ''' </summary>
    Private Function Knoten_Text(ByVal strZeile As String) As String

        If InStr(strZeile, "|") > 0 Then
            Knoten_Text = Microsoft.VisualBasic.Left(strZeile, InStr(strZeile, "|") - 1)
        Else
            Knoten_Text = strZeile
        End If

    End Function

    ''' <summary>
    ''' A failure in Textbausteine_lesen does not stop the caller; the user gets a warning that the
    ''' default texts stay in effect.
    ''' </summary>
    Private Sub Textbausteine_einlesen()
        Try
            Textbausteine_lesen()
        Catch ex As Exception
            MsgBox("Die Textbausteine konnten nicht gelesen werden; es gelten die Standardtexte." & vbCrLf & ex.Message, _
                MsgBoxStyle.Exclamation, "QuanoBex RVG premium: Textbausteine einlesen")
        End Try
    End Sub

    ''' <summary>
    ''' Rejects names starting with '~' and names matching any Like pattern in FremdeVorlagen; every
    ''' other name counts as a letterhead.
    ''' </summary>
    Private Shared Function Ist_Briefkopf(strName As String) As Boolean
        If strName.StartsWith("~") Then Return False
        For Each strFremd In FremdeVorlagen
            If strName Like strFremd Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Lists template file names in strOrdner whose extension suits the word processor: "oo"
    ''' selects .ott and .stw, any other value .dotx and .dot. Extensions are lower-cased before
    ''' comparing, so .DOTX matches too. A missing folder yields an empty list, and results are
    ''' sorted case-insensitively by the current culture.
    ''' </summary>
    Public Shared Function Briefkoepfe(strOrdner As String, strText As String) As List(Of String)
        Dim strVorlagentypen = {".dotx", ".dot"}
        If strText = "oo" Then
            strVorlagentypen = {".ott", ".stw"}
        End If

        Dim lstBriefkoepfe = New List(Of String)
        If Not Directory.Exists(strOrdner) Then Return lstBriefkoepfe

        For Each fiVorlage In New DirectoryInfo(strOrdner).GetFiles()
            If Array.IndexOf(strVorlagentypen, fiVorlage.Extension.ToLowerInvariant) >= 0 AndAlso
                    Ist_Briefkopf(fiVorlage.Name) Then
                lstBriefkoepfe.Add(fiVorlage.Name)
            End If
        Next

        lstBriefkoepfe.Sort(StringComparer.CurrentCultureIgnoreCase)

        Return lstBriefkoepfe
    End Function
    ''' <summary>
    ''' For "oo" the .ott name is returned without any file check. Otherwise .dotx is preferred, and
    ''' .dot is used only when the .dotx file is absent and the .dot file exists in
    ''' strStrafkostenVorlagenPfad.
    ''' </summary>
    Public Shared Function Standardbriefkopf(strText As String) As String
        If strText = "oo" Then Return "Rechnungsvorlage.ott"
        If Not File.Exists(Path.Combine(strStrafkostenVorlagenPfad, "Rechnungsvorlage.dotx")) AndAlso
                File.Exists(Path.Combine(strStrafkostenVorlagenPfad, "Rechnungsvorlage.dot")) Then
            Return "Rechnungsvorlage.dot"
        Else
            Return "Rechnungsvorlage.dotx"
        End If
    End Function
    ''' <summary>
    ''' Fills the template combo box and repairs strVorlage when it is empty or not among the found
    ''' files: first the default name is tried, then the first listed file. Example: files
    ''' {"A.dotx","B.dotx"}, strVorlage "X.dotx" and no Rechnungsvorlage.dotx end with "A.dotx".
    ''' With no files at all, the default name is kept.
    ''' </summary>
    Public Sub loadVorlagen()

        Try

            Me.ToolStripComboBoxVorlageAendern.Items.Clear()

            Dim lstBriefkoepfe = Briefkoepfe(strStrafkostenVorlagenPfad, strAuswahlTextverarbeitung)
            For Each strBriefkopf As String In lstBriefkoepfe
                Me.ToolStripComboBoxVorlageAendern.Items.Add(strBriefkopf)
            Next

            If strVorlage = String.Empty OrElse Not lstBriefkoepfe.Contains(strVorlage) Then
                strVorlage = Standardbriefkopf(strAuswahlTextverarbeitung)
                If Not lstBriefkoepfe.Contains(strVorlage) AndAlso lstBriefkoepfe.Count > 0 Then
                    strVorlage = lstBriefkoepfe(0)
                End If
            End If

            Me.ToolStripComboBoxVorlageAendern.Text = strVorlage

        Catch ex As Exception

            clsErrorReport.Log2SysTemp(ex, True)

        End Try

    End Sub



    ''' <summary>
    ''' A left click on a branch away from the plus/minus glyph toggles it, because the glyph
    ''' already toggles on its own. The click that follows a double-click only clears
    ''' bolBaumDoppelklick. Every click then selects and loads the node. A leaf clicked while
    ''' ts_Rechnung is enabled also marks the beginner list as chosen, and a right click opens the
    ''' context menu at the mouse position.
    ''' </summary>
    Private Sub tvTreeView_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvTreeView.NodeMouseClick

        Dim ndAktiverKnoten = e.Node

        If bolBaumDoppelklick Then
            bolBaumDoppelklick = False
        ElseIf e.Button = MouseButtons.Left AndAlso ndAktiverKnoten.Nodes.Count > 0 AndAlso _
        tvTreeView.HitTest(e.Location).Location <> TreeViewHitTestLocations.PlusMinus Then
            ndAktiverKnoten.Toggle()
        End If

        tvTreeView.SelectedNode = ndAktiverKnoten

        lblHinweis.Visible = False
        PicBoxLogo.Visible = False
        TreeViewSonderfaellelesen(ndAktiverKnoten.Name, False)
        Gemeinsamer_Wert_Schalter_aktualisieren(ndAktiverKnoten)
        If ndAktiverKnoten.Nodes.Count = 0 AndAlso ts_Rechnung.Enabled Then
            bolEinsteigerListeGewaehlt = True
            Einsteiger_aktualisieren()
        End If

        txtZeitverguetung_Beschreibung.Focus()

        If e.Button = MouseButtons.Right Then
            Baum_Kontextmenue_zeigen(ndAktiverKnoten, e.Location)
        End If

    End Sub
    ''' <summary>
    ''' Records a left double-click before the tree handles it, so the expand and collapse handler
    ''' can cancel the tree's own double-click toggle and NodeMouseClick can skip its toggle.
    ''' </summary>
    Private Sub tvTreeView_MouseDown(sender As Object, e As MouseEventArgs) Handles tvTreeView.MouseDown
        bolBaumDoppelklick = (e.Button = MouseButtons.Left AndAlso e.Clicks > 1)
    End Sub
    ''' <summary>
    ''' Cancelling here stops the tree's built-in double-click toggle from expanding or collapsing
    ''' the node.
    ''' </summary>
    Private Sub tvTreeView_BeforeExpandCollapse(sender As Object, e As TreeViewCancelEventArgs) Handles tvTreeView.BeforeExpand, tvTreeView.BeforeCollapse
        If bolBaumDoppelklick Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Handles keyboard navigation only. Mouse selection is processed in NodeMouseClick, and
    ''' selections set in code arrive with TreeViewAction.Unknown and are skipped, so no node is
    ''' loaded twice. Focus is put back on the tree afterwards.
    ''' </summary>
    Private Sub tvTreeView_AfterSelect(
        ByVal sender As Object,
        ByVal e As System.Windows.Forms.TreeViewEventArgs) _
    Handles tvTreeView.AfterSelect
        If e.Action = TreeViewAction.ByKeyboard AndAlso e.Node IsNot Nothing Then
            lblHinweis.Visible = False
            PicBoxLogo.Visible = False
            TreeViewSonderfaellelesen(e.Node.Name, False)
            Gemeinsamer_Wert_Schalter_aktualisieren(e.Node)
            If e.Node.Nodes.Count = 0 AndAlso ts_Rechnung.Enabled Then
                bolEinsteigerListeGewaehlt = True
                Einsteiger_aktualisieren()
            End If
            tvTreeView.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Selects the tree node that matches the first fee entry, handing bolSplitterLassen on to
    ''' TreeViewSonderfaellelesen. With no fees, the "Vergütungsvereinbarung" node is selected only
    ''' if Verguetungsvereinbarung_vorhanden is true. Otherwise the leaves are searched for the name
    ''' that Listenname derives from Me(0).
    ''' </summary>
    Private Sub Knoten_erste_Gebuehr_markieren(Optional bolSplitterLassen As Boolean = False)
        If intGebuehrenAnzahl = 0 Then
            If Verguetungsvereinbarung_vorhanden() Then
                Dim tnSuchergebnisse As TreeNode() = tvTreeView.Nodes.Find("Vergütungsvereinbarung", True)
                If tnSuchergebnisse.Length > 0 Then
                    tvTreeView.SelectedNode = tnSuchergebnisse(0)
                    tnSuchergebnisse(0).EnsureVisible()
                    lblHinweis.Visible = False
                    PicBoxLogo.Visible = False
                    TreeViewSonderfaellelesen(tnSuchergebnisse(0).Name, bolSplitterLassen)
                    Gemeinsamer_Wert_Schalter_aktualisieren(tnSuchergebnisse(0))
                End If
            End If
            Exit Sub
        End If
        Dim ndGebuehr As TreeNode = Knoten_mit_Gebuehr_suchen(tvTreeView.Nodes, Listenname(Me(0)))
        If ndGebuehr IsNot Nothing Then
            tvTreeView.SelectedNode = ndGebuehr
            ndGebuehr.EnsureVisible()
            lblHinweis.Visible = False
            PicBoxLogo.Visible = False
            TreeViewSonderfaellelesen(ndGebuehr.Name, bolSplitterLassen)
            Gemeinsamer_Wert_Schalter_aktualisieren(ndGebuehr)
        End If
    End Sub
    ''' <summary>
    ''' Reduces a fee text to the name used in the list files. Texts for which Ist_Hebegebuehr holds
    ''' lose the part removed by Ohne_Auszahlung. Other texts lose their value part, or are replaced
    ''' by Gebuehrenname when Positionstext_lesen parses them. A trailing range such as " (1.000 € -
    ''' 2.000 €)" is then removed before Aktueller_Listenname.
    ''' </summary>
    Private Function Listenname(strText As String) As String
        If Ist_Hebegebuehr(strText) Then Return Ohne_Auszahlung(strText)
        Dim strName = Ohne_Wertangabe(strText)
        Dim dblStandardwert, dblAuslagen As Double
        If Positionstext_lesen(strText, dblStandardwert, dblAuslagen) Then
            strName = Gebuehrenname(strText)
        End If
        Return Aktueller_Listenname(Regex.Replace(strName, " \([0-9.,]+ € - [0-9.,]+ €\)$", ""))
    End Function
    ''' <summary>
    ''' Adjusts names to match the tree lists. For the listed VV numbers, a parenthesised suffix
    ''' such as " (Hauptverf.)" is dropped. For the VV 5115 combinations, a trailing "(Gericht)" or
    ''' "(Behörde)" is swapped depending on the second number. Both suffixes are 9 characters long,
    ''' hence Length - 9; "VV 5115, 5101 x (Gericht)" becomes "VV 5115, 5101 x (Behörde)".
    ''' </summary>
    Private Shared Function Aktueller_Listenname(strName As String) As String
        If Regex.IsMatch(strName, "^VV (4100|4101|4102|4103|5100)\b|^VV 4141, (4106|4112|4118)\b") Then
            Return Regex.Replace(strName, " \((Ermittl\.-Verf\.|Hauptverf\.|Behörde|Gericht)\)", "")
        End If
        If Regex.IsMatch(strName, "^VV 5115, (5101|5103|5105)\b") AndAlso strName.EndsWith("(Gericht)") Then
            Return strName.Substring(0, strName.Length - 9) & "(Behörde)"
        End If
        If Regex.IsMatch(strName, "^VV 5115, (5107|5109|5111|5113)\b") AndAlso strName.EndsWith("(Behörde)") Then
            Return strName.Substring(0, strName.Length - 9) & "(Gericht)"
        End If
        Return strName
    End Function
    ''' <summary>
    ''' Depth-first search in tree order: branches are searched recursively, and the first leaf wins
    ''' whose list file contains a trimmed line exactly equal to strName. The file is found through
    ''' clsGrundeinstellungen under the version folder. The comparison is ordinal and
    ''' case-sensitive, and unreadable files are skipped.
    ''' </summary>
    Private Function Knoten_mit_Gebuehr_suchen(ByVal Knoten As TreeNodeCollection, ByVal strName As String) As TreeNode
        Dim objGrundeinstellungen As New clsGrundeinstellungen
        For Each ndKnoten As TreeNode In Knoten
            If ndKnoten.Nodes.Count > 0 Then
                Dim ndKnoten_sub = Knoten_mit_Gebuehr_suchen(ndKnoten.Nodes, strName)
                If ndKnoten_sub IsNot Nothing Then Return ndKnoten_sub
            Else
                Dim strDateipfad As String = objGrundeinstellungen("RVG_" & intRVG & "\" & ndKnoten.Name & ".txt")
                If strDateipfad <> "" AndAlso File.Exists(strDateipfad) Then
                    Try
                        For Each strZeile In File.ReadAllLines(strDateipfad, Encoding.Default)
                            If String.Equals(Trim(strZeile), strName) Then Return ndKnoten
                        Next
                    Catch ex As Exception
                        ' einfach weiterprobieren
                    End Try
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Marks list items ending in "(gem. Vorb. 3.3.x)" with the italic accent font and a tooltip
    ''' naming that Vorb. number, adding a second line for 3.3.6. The italic font is created once
    ''' from lvAuswahl2.Font and then shared by all such items; items that do not match are left
    ''' unchanged.
    ''' </summary>
    Private Sub Sondereintrag_hervorheben(item As ListViewItem)
        Dim match As Match = Regex.Match(item.Text, "\(gem\. Vorb\. (3\.3\.[0-9])\)$")
        If match.Success Then
            If fntSondereintrag Is Nothing Then
                fntSondereintrag = New Font(lvAuswahl2.Font, FontStyle.Italic)
            End If
            lvAuswahl2.ShowItemToolTips = True
            item.UseItemStyleForSubItems = True
            item.Font = fntSondereintrag
            item.ForeColor = Farbe.Akzent
            item.ToolTipText = "Die Terminsgebühr bestimmt sich nach Teil 3 Abschnitt 1 (Vorb. " & match.Groups(1).Value & " VV RVG)."
            If match.Groups(1).Value = "3.3.6" Then
                item.ToolTipText &= vbNewLine & "Nicht in den Verfahren Nr. 3324 bis 3329 (dort Nr. 3332) und bei der Anhörungsrüge (Nr. 3331)."
            End If
        End If
    End Sub

End Class
