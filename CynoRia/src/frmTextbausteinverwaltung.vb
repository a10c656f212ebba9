''' <summary>
''' Edits two kinds of stored text: fixed text blocks (invoice and application texts, plus the
''' due-date wording and the closing greeting) and a tree of model texts grouped by area and folder.
''' Text blocks are read with Baustein and put back with Baustein_setzen, and they reach the file
''' only when Bausteine_speichern runs. Model texts live in objSammlung, and each change to it is
''' followed by Speichern_Mustertexte. After most such saves, Mustertexte_anzeigen reloads the
''' collection and rebuilds the tree. objAktuell is the model text shown in the editor fields, or
''' Nothing when those fields describe a new one. strAktuell is the tag of the selected text block
''' and decides which block the editor loads and saves.
''' </summary>
Public Class frmTextbausteinverwaltung
    Private intI As Int16
    ''' <summary>
    ''' Starting block tag; the radio button whose Tag equals this value is created checked.
    ''' </summary>
    Private strAktuell As String = "Rechnung"
    ''' <summary>
    ''' Each entry is a block tag passed to Baustein, Bezeichnung and Baustein_setzen; the array
    ''' order is the order of the radio buttons.
    ''' </summary>
    Private ReadOnly lstRechnungen() As String = {"Rechnung", "Vorschussrechnung"}
    Private ReadOnly lstAntraege() As String = {"11RVG", "104ZPO", "106ZPO", "126ZPO", "464bStPOBaustein"}
    ''' <summary>
    ''' Replaced by each successful Mustertexte_laden; on a failed load the previous collection
    ''' stays in place.
    ''' </summary>
    Private objSammlung As New clsMustertextSammlung
    ''' <summary>
    ''' Nothing means the next cmdMustertextUebernehmen click creates a new model text instead of
    ''' changing an existing one.
    ''' </summary>
    Private objAktuell As clsMustertext

    ''' <summary>
    ''' Handles the same Load event as frmTextbausteinverwaltung_Load, so both run on one load.
    ''' </summary>
    Private Sub Bildschirm_einpassen(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        In_Bildschirm_einpassen(Me, Nothing)
    End Sub

    Private Sub frmTextbausteinverwaltung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Bausteinauswahl_aufbauen()
        ' Both fields are filled from stored blocks, so unsaved edits in them are lost when the
        ' form closes.
        txtFaelligkeit.Text = Baustein("Faelligkeitsformulierung")
        txtGruss.Text = Baustein("Grussformel")
        ' Mustertexte:
        intI = 1
        ' Called without an id, so the top-level nodes are expanded and the first one is selected.
        Mustertexte_anzeigen()
    End Sub

    Private Sub Bausteinauswahl_aufbauen()
        ' All pixel values below are multiplied by this factor; with 1.5 a header is
        ' CInt(20*1.5)=30 high and each radio row advances CInt(26*1.5)=39.
        Dim fltDPI As Single = DpiFaktor
        Dim intY As Int32 = 0

        ' Removes the earlier controls so a rebuild does not stack a second set of headers and
        ' buttons.
        frRechnungsart.Controls.Clear()
        ' Two groups are laid out top to bottom, each a header label followed by one radio button
        ' per tag; intY is the running vertical position.
        For Each Gruppe In {New Tuple(Of String, String())("RECHNUNGEN", lstRechnungen), New Tuple(Of String, String())("ANTRÄGE", lstAntraege)}
            ' Adds the gap only before the second group's header, since intY is still 0 for the
            ' first.
            If intY > 0 Then intY += CInt(6 * fltDPI)
            frRechnungsart.Controls.Add(New Label With {.Text = Gruppe.Item1,
                                                        .AutoSize = False,
                                                        .Location = New Point(4 * fltDPI, intY),
                                                        .Size = New Size(frRechnungsart.Width - CInt(8 * fltDPI), CInt(20 * fltDPI)),
                                                        .Font = New Font("Segoe UI Semibold", 8.25!),
                                                        .ForeColor = Farbe.Nebentext})
            intY += CInt(20 * fltDPI)
            For Each strBaustein As String In Gruppe.Item2
                ' Shows the readable name from Bezeichnung but keeps the raw tag in Tag, because
                ' Baustein_gewaehlt reads the tag.
                Dim Rb As New RadioButton With {.Text = Bezeichnung(strBaustein),
                                                .Tag = strBaustein,
                                                .AutoSize = False,
                                                .Location = New Point(4 * fltDPI, intY),
                                                .Size = New Size(frRechnungsart.Width - CInt(8 * fltDPI), CInt(24 * fltDPI)),
                                                .Checked = (strBaustein = strAktuell)}
                ' Attached after Checked is set in the initializer, so the initial check does not
                ' raise Baustein_gewaehlt.
                AddHandler Rb.CheckedChanged, AddressOf Baustein_gewaehlt
                frRechnungsart.Controls.Add(Rb)
                intY += CInt(26 * fltDPI)
            Next strBaustein
        Next Gruppe
        ' Loads the editor directly, because no handler ran for the initially checked button.
        rtfBausteineditor.Text = Baustein(strAktuell)
    End Sub

    ' Handler-Sub: Wird aufgerufen, sobald der Optionsknopf des gewählten Bausteintyps angeklickt wurde:
    Private Sub Baustein_gewaehlt(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rb As RadioButton = CType(sender, RadioButton)
        ' CheckedChanged fires for the button losing the check too; only the newly checked one
        ' switches the block. Editor text not yet saved with cmdSpeichern is replaced here.
        If rb.Checked Then
            strAktuell = CStr(rb.Tag)
            rtfBausteineditor.Text = Baustein(strAktuell)
        End If
    End Sub

    ' Handler-Sub: Wird aufgerufen, sobald der momentan gewählte Baustein ins Standardformat versetzt werden soll:
    Private Sub cmdStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStandard.Click
        ' Changes only the editor; the stored block changes only after cmdSpeichern.
        rtfBausteineditor.Text = Standardtext(strAktuell)
    End Sub

    ' Handler-Sub: Wird aufgerufen, sobald die Fälligkeitsangabe und die Grußformel in Form des Standardtextes übernommen werden sollen:
    Private Sub cmdFaelligkeitStandard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFaelligkeitStandard.Click
        ' As with cmdStandard, nothing is stored until cmdFaelligkeitSpeichern is clicked.
        txtFaelligkeit.Text = Standardtext("Faelligkeitsformulierung")
        txtGruss.Text = Standardtext("Grussformel")
    End Sub

    ' Handler-Sub: Wird aufgerufen, sobald die Fälligkeitsangabe und die Grußformel in die Datei gesichert werden sollen:
    Private Sub cmdFaelligkeitSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFaelligkeitSpeichern.Click
        ' These two blocks are stored trimmed, unlike the main editor block in cmdSpeichern_Click.
        Baustein_setzen("Faelligkeitsformulierung", txtFaelligkeit.Text.Trim)
        Baustein_setzen("Grussformel", txtGruss.Text.Trim)
        ' Both values are set in memory first, so one file write covers them.
        Bausteine_speichern()
    End Sub

    'aufgerufene Routine: Sichert die Textbausteine in die Datei:
    Private Sub Bausteine_speichern()
        Try
            Textbausteine_speichern()
        Catch ex As Exception
            ' After a failed write, the values set by Baustein_setzen remain in memory.
            MsgBox("Die Textbausteine konnten nicht gespeichert werden:" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "QuanoBex RVG premium: Textbausteine speichern")
        End Try
    End Sub

    Private Sub Mustertexte_anzeigen(Optional strMarkieren As String = "")
        Try
            objSammlung = Mustertexte_laden()
        Catch ex As Exception
            MsgBox("Die Mustertexte konnten nicht gelesen werden:" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "QuanoBex RVG premium: Mustertexte")
        End Try
        ' The id in strMarkieren is handed on so the tree can mark that text after a rebuild.
        Baum_fuellen(tvMustertexte, objSammlung, "", "", strMarkieren)
        ' With an id to mark, expanding and selecting the first node are skipped so the marked
        ' text keeps the selection.
        If strMarkieren = "" Then
            For Each n As TreeNode In tvMustertexte.Nodes
                n.Expand()
            Next n
            If tvMustertexte.Nodes.Count > 0 Then tvMustertexte.SelectedNode = tvMustertexte.Nodes(0)
        End If
    End Sub

    Private Function Speichern_Mustertexte() As Boolean
        Try
            Mustertexte_speichern(objSammlung)
            ' Returns True only if no exception was raised; callers rebuild the tree only then.
            Speichern_Mustertexte = True
        Catch ex As Exception
            MsgBox("Die Mustertexte konnten nicht gespeichert werden:" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "QuanoBex RVG premium: Mustertexte")
            Speichern_Mustertexte = False
        End Try
    End Function

    Private Sub tvMustertexte_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvMustertexte.AfterSelect
        ' Node tags are a clsMustertext, a clsMustertextOrdner or a String; only a model text
        ' fills the editor fields.
        If TypeOf (e.Node.Tag) Is clsMustertext Then
            objAktuell = CType(e.Node.Tag, clsMustertext)
            txtMustertextName.Text = objAktuell.Name
            txtFundstelle.Text = objAktuell.Fundstelle
            rtfMustertextEditor.Text = objAktuell.Text
        Else
            objAktuell = Nothing
            txtMustertextName.Text = ""
            txtFundstelle.Text = ""
            rtfMustertextEditor.Text = ""
        End If
        ' Only folders can be renamed.
        cmdUmbenennen.Enabled = TypeOf (e.Node.Tag) Is clsMustertextOrdner
        ' Delete is off only for nodes whose tag is a String.
        cmdLoeschen.Enabled = Not TypeOf (e.Node.Tag) Is String
    End Sub

    Private Sub cmdNeu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNeu.Click
        ' Eingabefelder für einen neuen Mustertext leeren:
        objAktuell = Nothing
        txtMustertextName.Text = ""
        txtFundstelle.Text = ""
        rtfMustertextEditor.Text = ""
        txtMustertextName.Focus()
    End Sub

    Private Sub cmdMustertextUebernehmen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdMustertextUebernehmen.Click
        Dim strGebiet, strOrdner As String
        ' Pflichtfelder prüfen:
        If txtMustertextName.Text.Trim = "" Or rtfMustertextEditor.Text.Trim = "" Then
            MsgBox("Bitte geben Sie Name und Text des Mustertextes ein.", MsgBoxStyle.Information, "QuanoBex RVG premium: Mustertexte")
            Exit Sub
        End If
        Dim mtx As clsMustertext = objAktuell
        If mtx Is Nothing Then
            ' Mustertext ist neu - hinzufügen und je nach angezeigtem Knoten ein Gebiet und einen Ordner zuordnen:
            strGebiet = ""
            strOrdner = ""
            ' Fills strGebiet and strOrdner from the selected node, so the new text lands where
            ' the user is in the tree.
            Ort_des_Knotens(tvMustertexte.SelectedNode, strGebiet, strOrdner)
            mtx = New clsMustertext With {.Gebiet = strGebiet,
                                          .Ordner = strOrdner}
            objSammlung.Texte.Add(mtx)
            objAktuell = mtx
        ElseIf mtx.Herkunft <> "eigen" Then
            ' Vorab vorhandener Mustertext - als vom Anwender geändert kennzeichnen, sofern Inhalt geändert:
            If mtx.Text <> rtfMustertextEditor.Text OrElse
                    mtx.Name <> txtMustertextName.Text.Trim OrElse
                    mtx.Fundstelle <> txtFundstelle.Text.Trim Then
                ' The flag is set only when name, source or text really differ; the name and
                ' source are compared trimmed.
                mtx.VomAnwenderGeaendert = True
            End If
        End If
        ' Werte setzen und speichern:
        mtx.Name = txtMustertextName.Text.Trim
        mtx.Fundstelle = txtFundstelle.Text.Trim
        mtx.Text = rtfMustertextEditor.Text
        ' The timestamp is set on every accepted save, also for unchanged texts.
        mtx.Geaendert = Date.Now
        ' Passes the id so the rebuilt tree marks the saved text again.
        If Speichern_Mustertexte() Then Mustertexte_anzeigen(mtx.Id)
    End Sub

    Private Sub cmdLoeschen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLoeschen.Click
        Dim n As TreeNode = tvMustertexte.SelectedNode
        Dim mtx As clsMustertext
        Dim mto As clsMustertextOrdner
        If Not n Is Nothing Then
            If TypeOf (n.Tag) Is clsMustertext Then
                ' Einzelnen Mustertext löschen - nach Rückfrage:
                mtx = CType(n.Tag, clsMustertext)
                ' DefaultButton2 makes "No" the default, so pressing Enter does not delete.
                If MsgBox("Den Mustertext """ & mtx.Name & """ löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "QuanoBex RVG premium: Mustertexte") = MsgBoxResult.Yes Then
                    objSammlung.Texte.Remove(mtx)
                Else
                    Exit Sub
                End If
            ElseIf TypeOf (n.Tag) Is clsMustertextOrdner Then
                ' Mustertextordner löschen, sofern leer:
                mto = CType(n.Tag, clsMustertextOrdner)
                ' Texts belong to a folder by matching area and folder name; a folder with any
                ' such text is not deleted.
                If objSammlung.Texte.Exists(Function(x) x.Gebiet = mto.Gebiet AndAlso x.Ordner = mto.Name) Then
                    MsgBox("Der Ordner """ & mto.Name & """ enthält noch Mustertexte. Bitte verschieben oder löschen Sie diese zunächst.", MsgBoxStyle.Information, "QuanoBex RVG premium: Mustertexte")
                    Exit Sub
                Else
                    objSammlung.Ordner.Remove(mto)
                End If
            Else
                ' Nodes with other tags are ignored, and nothing is saved.
                Exit Sub
            End If
            If Speichern_Mustertexte() Then Mustertexte_anzeigen()
        End If
    End Sub

    Private Sub cmdNeuerOrdner_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNeuerOrdner.Click
        Dim strGebiet As String = ""
        Dim strOrdner As String = ""
        Dim strOrdnerName As String
        Dim i As Integer
        ' The new folder is placed in the area of the selected node.
        Ort_des_Knotens(tvMustertexte.SelectedNode, strGebiet, strOrdner)
        strOrdnerName = "Neuer Ordner"
        i = 2
        ' Finds a free name within the area: if "Neuer Ordner" and "Neuer Ordner 2" exist, the
        ' loop tries 2 and then 3 and ends with "Neuer Ordner 3".
        Do While objSammlung.Ordner.Exists(Function(o) o.Gebiet = strGebiet AndAlso o.Name = strOrdnerName)
            strOrdnerName = "Neuer Ordner " & i
            i = i + 1
        Loop
        Dim mto As New clsMustertextOrdner With {.Gebiet = strGebiet,
                                                 .Name = strOrdnerName}
        objSammlung.Ordner.Add(mto)
        If Speichern_Mustertexte() Then
            Mustertexte_anzeigen()
            ' Only second-level nodes are searched; the new folder is found by area and label
            ' after the rebuild.
            For Each nGebiet As TreeNode In tvMustertexte.Nodes
                For Each n As TreeNode In nGebiet.Nodes
                    If TypeOf n.Tag Is clsMustertextOrdner AndAlso
                      (CType(n.Tag, clsMustertextOrdner).Gebiet = strGebiet) AndAlso
                      (n.Text = strOrdnerName) Then
                        ' Neuen Ordner auswählen und in Bearbeitungsmodus schalten:
                        tvMustertexte.SelectedNode = n
                        ' Starts label editing, so the user's typed name goes through
                        ' tvMustertexte_AfterLabelEdit.
                        n.BeginEdit()
                        Exit Sub
                    End If
                Next n
            Next nGebiet
        End If
    End Sub

    Private Sub cmdUmbenennen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUmbenennen.Click
        If tvMustertexte.SelectedNode IsNot Nothing AndAlso
          TypeOf (tvMustertexte.SelectedNode.Tag) Is clsMustertextOrdner Then
            tvMustertexte.SelectedNode.BeginEdit()
        End If
    End Sub

    Private Sub tvMustertexte_BeforeLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles tvMustertexte.BeforeLabelEdit
        ' Nur Ordnerbezeichnungen dürfen umbenannt werden:
        If Not TypeOf (e.Node.Tag) Is clsMustertextOrdner Then e.CancelEdit = True
    End Sub

    Private Sub tvMustertexte_AfterLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles tvMustertexte.AfterLabelEdit
        Dim mto As clsMustertextOrdner
        Dim strNeuerName As String
        Dim mtx As clsMustertext
        ' A Nothing label means the edit was cancelled; nothing is changed or saved.
        If e.Label Is Nothing Then
            ' Umbenennung verworfen
        Else
            mto = CType(e.Node.Tag, clsMustertextOrdner)
            strNeuerName = e.Label.Trim
            ' The folder itself is excluded, so keeping its current name passes; an empty name or
            ' one used by another folder in the same area is rejected.
            If strNeuerName = "" OrElse objSammlung.Ordner.Exists(Function(x) x IsNot mto AndAlso x.Gebiet = mto.Gebiet AndAlso x.Name = strNeuerName) Then
                ' Cancelling the edit puts the old label back on the node.
                e.CancelEdit = True
                MsgBox("Bitte geben Sie einen Namen ein, der in """ & mto.Gebiet & """ noch nicht vergeben ist.", MsgBoxStyle.Information, "QuanoBex RVG premium: Mustertexte")
            Else
                ' Ordnerangabe aller zugehörigen Mustertexte anpassen:
                For Each mtx In objSammlung.Texte
                    If mtx.Gebiet = mto.Gebiet AndAlso mtx.Ordner = mto.Name Then mtx.Ordner = strNeuerName
                Next mtx
                ' Ordner selbst umbenennen:
                mto.Name = strNeuerName
                ' The tree is not rebuilt, because the node already shows the new label; if saving
                ' fails, the rename still stays in memory.
                Speichern_Mustertexte()
            End If
        End If
    End Sub


    ' Verschieben von Mustertexten per Drag&Drop:

    Private Sub tvMustertexte_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles tvMustertexte.ItemDrag
        Dim n As TreeNode = TryCast(e.Item, TreeNode)
        ' Only model text nodes can be dragged; folders and area nodes cannot.
        If n IsNot Nothing AndAlso TypeOf n.Tag Is clsMustertext Then tvMustertexte.DoDragDrop(n, DragDropEffects.Move)
    End Sub

    Private Function Zielknoten(ByVal e As DragEventArgs) As TreeNode
        Dim n As TreeNode
        n = tvMustertexte.GetNodeAt(tvMustertexte.PointToClient(New Point(e.X, e.Y)))
        ' Dropping on a model text targets its parent, so the text joins that text's folder or
        ' area.
        If n IsNot Nothing AndAlso TypeOf n.Tag Is clsMustertext Then n = n.Parent
        Return n
    End Function

    Private Sub tvMustertexte_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles tvMustertexte.DragOver
        ' Nur, wenn ein Mustertext gezogen wird und der Zielknoten aus den Koordinaten ermittelt werden kann, ist Drag&Drop möglich:
        e.Effect = If((e.Data.GetDataPresent(GetType(TreeNode)) AndAlso Zielknoten(e) IsNot Nothing), DragDropEffects.Move, DragDropEffects.None)
    End Sub

    Private Sub tvMustertexte_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles tvMustertexte.DragDrop
        ' Gezogenen Mustertext in den Zielordner verschieben:
        Dim ndTextOriginal As TreeNode = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        Dim ndZiel As TreeNode = Zielknoten(e)
        If (ndTextOriginal IsNot Nothing) AndAlso (ndZiel IsNot Nothing) Then
            Dim mtx As clsMustertext = CType(ndTextOriginal.Tag, clsMustertext)
            Dim strGebietZiel As String = ""
            Dim strOrdnerZiel As String = ""
            ' Ort ermitteln, an dem der Mustertext später stehen soll. Sofern er nicht schon dort ist, Text dorthin verschieben:
            Ort_des_Knotens(ndZiel, strGebietZiel, strOrdnerZiel)
            ' Dropping into the text's current place changes nothing and skips the save.
            If (mtx.Gebiet <> strGebietZiel) OrElse (mtx.Ordner <> strOrdnerZiel) Then
                mtx.Gebiet = strGebietZiel
                mtx.Ordner = strOrdnerZiel
                ' Passes the id so the moved text stays marked after the rebuild.
                If Speichern_Mustertexte() Then Mustertexte_anzeigen(mtx.Id)
            End If
        End If
    End Sub

    Private Sub cmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpeichern.Click
        ' Handler-Sub: Wird aufgerufen, sobald die eingebbaren Felder übernommen werden sollen:
        ' Baustein einsetzen:
        Baustein_setzen(strAktuell, rtfBausteineditor.Text)
        ' Datei speichern:
        Bausteine_speichern()
    End Sub

    Private Sub cmdSchließen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchließen.Click
        ' Unsaved changes in the editor fields are not stored on closing.
        Me.Close()
    End Sub

End Class
