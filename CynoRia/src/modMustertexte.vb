' Keeps a collection of template texts (clsMustertextSammlung) as an XML file, imports texts from
' a legacy plain-text file once, and shows the collection in a TreeView grouped by area and
' folder. Mustertexte_laden deserializes the file and, while the StrafkostenUebernommen flag is
' unset, runs the legacy import through Alte_Mustertexte_lesen and Strafkosten_uebernehmen, then
' saves via Mustertexte_speichern. Loading and saving share one serializer, and the Gebiete array
' sets both the valid areas and the order of the tree's root nodes. Baum_fuellen stores area
' strings, folder objects or text objects in node tags, which Ort_des_Knotens reads back.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization
''' <summary>
''' Mustertexte öffnen, speichern, importieren und Konstanten bereitstellen.
''' </summary>
Public Module modMustertexte

    ''' <summary>
    ''' These values are stored in the XML and compared as exact strings; if one is changed, texts
    ''' saved under the old value fall back to ALLGEMEIN on the next load.
    ''' </summary>
    Public Const ALLGEMEIN As String = "Allgemein"
    Public Const ZIVIL As String = "Zivilsachen"
    Public Const SOZIAL As String = "Sozialsachen"
    Public Const STRAF As String = "Strafsachen"
    Public Const BUSSGELD As String = "Bußgeldsachen"

    ''' <summary>
    ''' Folder name, always under the STRAF area, that receives texts imported from the legacy file.
    ''' </summary>
    Public Const ORDNER_STRAFKOSTEN As String = "aus CynoRia"

    ''' <summary>
    ''' Alle Gebiete in der standardisierten Reihenfolge.
    ''' </summary>
    Public ReadOnly Gebiete() As String = {
        ALLGEMEIN,
        ZIVIL,
        SOZIAL,
        STRAF,
        BUSSGELD
    }

    ''' <summary>
    ''' One serializer instance serves both loading and saving.
    ''' </summary>
    Private ReadOnly xs As New XmlSerializer(GetType(clsMustertextSammlung))

    ' Mitgelieferte Strafkostentexte; sie werden bei der Übernahme übergangen.
    ' Was hier nicht steht, wird bei der Übernahme für den Benutzer angelegt.
    Private ReadOnly StrafkostenMitgeliefert() As String = {
        "Rahmengebühr - Beschwerdeverfahren",
        "Rahmengebühr - Höhe Geldbuße kein geeignetes Merkmal",
        "Rahmengebühr - umfangreiche Tätigkeit",
        "Verwaltungs- u. gerichtl. Verfahren = zwei Angelegenheiten",
        "Vorverfahren - gerichtliches Verfahren = zwei Angelegenheiten"
    }

    Public Function Mustertexte_Datei() As String

        ' The base path is joined without a separator, so strStrafkostenSystem must already end
        ' with one.
        Return strStrafkostenSystem + "Textbausteine\Mustertexte.xml"

    End Function

    Private Function Strafkosten_Datei() As String

        ' The legacy file lives at a fixed path below the common documents folder.
        Return IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments),
                               "QuanoBexData\CynoRia\System\Textbausteine\Textbausteine_Gebuehr.txt")

    End Function

    ''' <summary>
    ''' Liest die Mustertexte. Fehlt die Datei, wird eine leere Sammlung
    ''' geliefert; Texte aus alten Strafkostentexten werden einmalig
    ''' übernommen.
    ''' </summary>
    Public Function Mustertexte_laden() As clsMustertextSammlung

        ' Starts from an empty collection, so a missing XML file yields an empty but usable
        ' result.
        Mustertexte_laden = New clsMustertextSammlung

        If File.Exists(Mustertexte_Datei()) Then

            ' FileShare.ReadWrite lets the read proceed while another handle has the file open for
            ' writing.
            Using fs As New FileStream(Mustertexte_Datei(), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Mustertexte_laden = CType(xs.Deserialize(fs), clsMustertextSammlung)
            End Using

        End If

        ' The flag is set and saved even when no legacy file exists, so the import is attempted
        ' only once; this save also creates the XML file on first run.
        If Not Mustertexte_laden.StrafkostenUebernommen Then

            If File.Exists(Strafkosten_Datei()) Then Strafkosten_uebernehmen(Mustertexte_laden)

            Mustertexte_laden.StrafkostenUebernommen = True
            Mustertexte_speichern(Mustertexte_laden)

        End If

        ' Konsistenz der geladenen Mustertexte sicherstellen
        For Each t In Mustertexte_laden.Texte
            ' Areas that are unknown or Nothing are moved to ALLGEMEIN, since IndexOf returns -1
            ' for them.
            If Array.IndexOf(Gebiete, t.Gebiet) < 0 Then t.Gebiet = ALLGEMEIN
            ' CRLF becomes LF first, then every LF becomes CRLF, so "a\r\nb\nc" ends as
            ' "a\r\nb\r\nc" without doubled CRs.
            If t.Text IsNot Nothing Then t.Text = t.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        Next

    End Function

    Public Sub Mustertexte_speichern(s As clsMustertextSammlung)

        Dim strDatei As String = Mustertexte_Datei()

        ' CreateDirectory does nothing if the folder already exists.
        Directory.CreateDirectory(Path.GetDirectoryName(strDatei))
        Dim strNeu As String = strDatei + ".neu"

        ' Writing to a ".neu" file first means a failure during serialization leaves the existing
        ' XML file untouched.
        Using fs As New FileStream(strNeu, FileMode.Create, FileAccess.Write)
            xs.Serialize(fs, s)
        End Using

        If File.Exists(strDatei) Then
            ' File.Replace needs an existing target; passing Nothing as the backup name keeps no
            ' backup.
            File.Replace(strNeu, strDatei, Nothing)
        Else
            File.Move(strNeu, strDatei)
        End If

    End Sub

    ''' <summary>
    ''' Liest einen Mustertext-Katalog aus einer alten (Strafkosten-)Textdatei.
    ''' </summary>
    Public Function Alte_Mustertexte_lesen(strDatei As String) As List(Of clsMustertext)

        ' A trimmed line of the form $Name$ starts a new entry, the lines that follow form its
        ' text, and $ENDE$ stops parsing; lines before the first marker are ignored.
        Alte_Mustertexte_lesen = New List(Of clsMustertext)
        Dim txComment As clsMustertext = Nothing
        Dim sbText As New StringBuilder

        ' The legacy file is read as Windows-1252.
        For Each strZeile In File.ReadAllLines(strDatei, Encoding.GetEncoding(1252))

            ' Matches a trimmed line that starts and ends with $ and has at least one non-$
            ' character between, e.g. "$Beschwerde$" gives group "Beschwerde"; "$$" does not
            ' match.
            Dim m As Match = Regex.Match(strZeile.Trim, "^\$([^$]+)\$$")

            If m.Success Then

                If txComment IsNot Nothing Then
                    ' Each new marker closes the entry collected so far.
                    txComment.Text = sbText.ToString.Trim
                    Alte_Mustertexte_lesen.Add(txComment)
                End If

                txComment = Nothing
                sbText.Clear()

                ' The group is compared untrimmed, so only exactly $ENDE$ ends the loop; "$ ENDE
                ' $" starts an entry named "ENDE".
                If m.Groups(1).Value = "ENDE" Then Exit For
                txComment = New clsMustertext With {.Name = m.Groups(1).Value.Trim,
                                                    .Gebiet = STRAF}

            ElseIf txComment IsNot Nothing Then

                ' Lines are joined with CRLF and kept untrimmed; only the whole text is trimmed
                ' when the entry is closed.
                If sbText.Length > 0 Then sbText.Append(vbCrLf)
                sbText.Append(strZeile)

            End If

        Next

        ' Closes the last entry when the file has no $ENDE$ marker.
        If txComment IsNot Nothing Then
            txComment.Text = sbText.ToString.Trim
            Alte_Mustertexte_lesen.Add(txComment)
        End If

    End Function

    ''' <summary>
    ''' Übernimmt die bisher separat gehaltenen Strafkostentexte einmalig in
    ''' die Mustertextverwaltung. Mitgelieferte Texte werden übergangen;
    ''' eigene Texte, die noch nicht vorhanden sind, kommen in den
    ''' Strafkosten-Ordner.
    ''' </summary>
    Private Sub Strafkosten_uebernehmen(s As clsMustertextSammlung)

        ' New texts are collected first, so the folder is created only if at least one text is
        ' added.
        Dim neu As New List(Of clsMustertext)

        For Each t In Alte_Mustertexte_lesen(Strafkosten_Datei())
            ' Shipped texts are recognized by exact, case-sensitive name.
            If Array.IndexOf(StrafkostenMitgeliefert, t.Name) < 0 Then
                Dim strText As String = Vergleichstext(t.Text)
                ' Texts that are empty after normalizing are skipped, and duplicates are checked
                ' only against texts already in s, not against others collected in neu.
                If strText <> "" AndAlso Not s.Texte.Exists(Function(x) Vergleichstext(x.Text) = strText) Then
                    t.Ordner = ORDNER_STRAFKOSTEN
                    neu.Add(t)
                End If

            End If
        Next

        ' Count converts to True when it is non-zero.
        If neu.Count Then
            ' Avoids adding the import folder a second time if it already exists.
            If Not s.Ordner.Exists(Function(o) o.Gebiet = STRAF AndAlso o.Name = ORDNER_STRAFKOSTEN) Then
                s.Ordner.Add(New clsMustertextOrdner With {.Gebiet = STRAF,
                                                           .Name = ORDNER_STRAFKOSTEN})
            End If
            s.Texte.AddRange(neu)
        End If

    End Sub

    Private Function Vergleichstext(strText As String) As String

        ' Collapses whitespace and lowercases, e.g. "  Ab\r\n  c " gives "ab c", so layout and
        ' case differences do not count.
        Return Regex.Replace(If(strText, ""), "\s+", " ").Trim.ToLowerInvariant

    End Function

    ''' <summary>
    ''' Ermittelt das Standardgebiet zu einem Gebührentext.
    ''' </summary>
    Public Function Gebiet_zur_Gebuehr(strText As String,
                                       bolBetragsrahmen As Boolean) As String

        ' Parts 4 and 5 map straight to STRAF and BUSSGELD; parts 1 to 3 depend on the flag, and
        ' any other value gives ALLGEMEIN.
        Select Case VV_Teil(strText)

            Case 4 : Gebiet_zur_Gebuehr = STRAF
            Case 5 : Gebiet_zur_Gebuehr = BUSSGELD
            Case 1, 2, 3 : If bolBetragsrahmen Then
                    Gebiet_zur_Gebuehr = SOZIAL
                Else
                    Gebiet_zur_Gebuehr = ZIVIL
                End If
            Case Else : Gebiet_zur_Gebuehr = ALLGEMEIN
        End Select

    End Function

    ''' <summary>
    ''' Prüft, ob der Mustertext alle Suchbegriffe enthält.
    ''' </summary>
    Public Function Mustertext_passt(t As clsMustertext, strSuche As String) As Boolean

        ' Each search word may occur anywhere in name, text or Fundstelle, and all words must
        ' occur; a search with no words returns True.
        Dim strKopf As String = t.Name + " " + t.Text + " " + t.Fundstelle

        For Each strWort In strSuche.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If strKopf.IndexOf(strWort, StringComparison.CurrentCultureIgnoreCase) < 0 Then Return False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Baut die Gebiets-/Ordner-/Textbäume eines TreeView. Das Objekt jeder
    ''' Ebene wird im Tag der Knoten abgelegt (Gebiet: String, Ordner:
    ''' clsMustertextOrdner, Text: clsMustertext); Texte, deren Ordner im
    ''' Gebiet fehlt, erscheinen direkt unter dem Gebiet.
    ''' </summary>
    Public Sub Baum_fuellen(tv As TreeView,
                            s As clsMustertextSammlung,
                            Optional strSuche As String = "",
                            Optional strAufklappen As String = "",
                            Optional strMarkieren As String = "")

        Dim ndMarkiert As TreeNode = Nothing
        ' The tree font is made bold so root area nodes appear bold, while folders and texts get
        ' this regular font.
        Dim nfNormal As New Font(tv.Font, FontStyle.Regular)

        ' Checking Bold first avoids creating a new font on every refill.
        If Not tv.Font.Bold Then tv.Font = New Font(tv.Font, FontStyle.Bold)
        tv.BeginUpdate()
        tv.Nodes.Clear()

        For Each strGebiet In Gebiete

            Dim ndGebiet As TreeNode = tv.Nodes.Add(strGebiet)
            ndGebiet.Tag = strGebiet

            ' Folders are sorted by name, ignoring case in the current culture.
            For Each o In s.Ordner.Where(Function(x) x.Gebiet = strGebiet).OrderBy(Function(x) x.Name, StringComparer.CurrentCultureIgnoreCase)

                Dim ndOrdner As TreeNode = ndGebiet.Nodes.Add(o.Name)
                ndOrdner.Tag = o
                ndOrdner.NodeFont = nfNormal

                For Each txt In s.Texte.Where(Function(x) x.Gebiet = strGebiet AndAlso x.Ordner = o.Name).OrderBy(Function(x) x.Name, StringComparer.CurrentCultureIgnoreCase)
                    If strSuche = "" OrElse Mustertext_passt(txt, strSuche) Then

                        Dim ndText As TreeNode = ndOrdner.Nodes.Add(txt.Name)
                        ndText.Tag = txt
                        ndText.NodeFont = nfNormal
                        ' If several texts had the same Id, the last one added would be selected.
                        If txt.Id = strMarkieren Then ndMarkiert = ndText

                    End If
                Next

                ' Empty folders are hidden only during a search; without one they stay visible.
                If strSuche <> "" AndAlso ndOrdner.Nodes.Count = 0 Then ndOrdner.Remove()

            Next

            ' An Ordner of Nothing also counts as "" here, so such texts appear directly under the
            ' area, as do texts whose folder does not exist in this area.
            For Each txt In s.Texte.Where(Function(x) x.Gebiet = strGebiet AndAlso
                                                      (x.Ordner = "" OrElse
                                                       Not s.Ordner.Exists(Function(o) o.Gebiet = strGebiet AndAlso o.Name = x.Ordner))).OrderBy(Function(x) x.Name, StringComparer.CurrentCultureIgnoreCase)
                If strSuche = "" OrElse Mustertext_passt(txt, strSuche) Then

                    Dim ndText As TreeNode = ndGebiet.Nodes.Add(txt.Name)
                    ndText.Tag = txt
                    ndText.NodeFont = nfNormal
                    If txt.Id = strMarkieren Then ndMarkiert = ndText

                End If
            Next

            ' During a search every area is fully expanded so all hits are visible.
            If strSuche <> "" OrElse strGebiet = strAufklappen Then ndGebiet.ExpandAll()

        Next

        tv.EndUpdate()

        ' Selection happens after EndUpdate so EnsureVisible works on the redrawn tree.
        If ndMarkiert IsNot Nothing Then
            ndMarkiert.EnsureVisible()
            tv.SelectedNode = ndMarkiert
        ElseIf strAufklappen <> "" Then
            For Each ndObj As TreeNode In tv.Nodes
                ' Root nodes always carry the area string as their tag.
                If CStr(ndObj.Tag) = strAufklappen Then
                    tv.SelectedNode = ndObj
                    ndObj.EnsureVisible()
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Ermittelt Gebiet und Ordner des übergebenen Knotens.
    ''' </summary>
    Public Sub Ort_des_Knotens(nd As TreeNode, ByRef strGebiet As String, ByRef strOrdner As String)

        ' These defaults hold for Nothing or for a tag of any other type.
        strGebiet = ALLGEMEIN
        strOrdner = ""

        If nd IsNot Nothing Then

            ' For a text node, its own area and folder are returned, so a new item lands next to
            ' it.
            If TypeOf nd.Tag Is clsMustertext Then
                Dim txt As clsMustertext = CType(nd.Tag, clsMustertext)
                strGebiet = txt.Gebiet
                strOrdner = txt.Ordner
            ElseIf TypeOf nd.Tag Is clsMustertextOrdner Then
                Dim o As clsMustertextOrdner = CType(nd.Tag, clsMustertextOrdner)
                strGebiet = o.Gebiet
                strOrdner = o.Name
            ElseIf TypeOf nd.Tag Is String Then
                strGebiet = CStr(nd.Tag)
            End If

        End If

    End Sub

End Module
