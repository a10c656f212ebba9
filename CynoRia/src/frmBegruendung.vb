''' <summary>
''' Lets the user edit a justification text held in the shared variable strBegruendung and build it
''' from pattern texts. On load, the form copies the shared value into the edit box, loads the
''' pattern collection and fills the tree, starting from StartGebiet, which callers set before
''' showing the form. Selecting a node previews its text, and a double-click or the add button
''' appends it. Only OK writes the edit back; cancel and the text-block manager leave the shared
''' value untouched, while the discard button empties it at once.
''' </summary>
Public Class frmBegruendung
	Private objSammlung As New clsMustertextSammlung
	Private Sub Bildschirm_einpassen(sender As Object, e As EventArgs) Handles MyBase.Load
		' Begründungs-Formular in den Bildschirm einpassen
		Call In_Bildschirm_einpassen(Me, Nothing)
	End Sub

	Private _StartGebiet As String = ""
	Public Property StartGebiet() As String
		Get
			Return _StartGebiet
		End Get
		Set(ByVal value As String)
			_StartGebiet = value
		End Set
	End Property
	' '''''''''''''''''''
	' Begründungsfeld '
	' '''''''''''''''''''
	Private Sub btnAbbrechen_Click(sender As Object, e As EventArgs) Handles btnAbbrechen.Click
		Me.Close()
	End Sub

	Private Sub frmBegruendung_Load(sender As Object, e As EventArgs) Handles Me.Load
		' Globale Variable in das Begründungsfeld aufnehmen:

		txtBegruendung.Text = strBegruendung
		' Gesamten Text markieren
		txtBegruendung.SelectionStart = 0
		txtBegruendung.SelectionLength = Len(txtBegruendung.Text)

		' ''''''''''''''''''
		' Mustertextsuche '
		' ''''''''''''''''''
		Call Hinweistext_setzen(txtSuche, "Suchen ...")
		txtMustertext.Text = ""
		Dim strFehler As Exception
		Try
			' If loading throws, objSammlung keeps its earlier value, on first load the empty
			' collection from the field initializer, so the tree is still filled without a null
			' collection.
			objSammlung = Mustertexte_laden()
		Catch strFehler
			MsgBox("Die Mustertexte konnten nicht gelesen werden:" & vbNewLine & strFehler.Message, MsgBoxStyle.Exclamation, "QuanoBex RVG premium: Mustertexte")
		End Try
		Call Baum_fuellen(tvMustertexte, objSammlung, "", StartGebiet, "")
	End Sub

	Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
		' Text zurück in die globale Variable
		strBegruendung = txtBegruendung.Text
		Me.Close()
	End Sub

	Private Sub cmdBegruendungGebuehrVerwerfen_Click(sender As Object, e As EventArgs) Handles cmdBegruendungGebuehrVerwerfen.Click
		' Globale Begründungs-Variable leeren und Eingabefeld leeren:
		strBegruendung = ""
		txtBegruendung.Text = ""
	End Sub

	' '''''''''''''''''''''''''
	' Mustertext-Suchfeld '
	' '''''''''''''''''''''''''
	Private Sub txtSuche_TextChanged(sender As Object, e As EventArgs) Handles txtSuche.TextChanged
		' StartGebiet is passed only while the trimmed search box is empty; with typed text an
		' empty area argument goes in its place.
		Call Baum_fuellen(tvMustertexte, objSammlung, txtSuche.Text.Trim, If(txtSuche.Text.Trim = "", StartGebiet, ""), "")
		txtMustertext.Text = ""
	End Sub

	' Liefert den hinterlegten Mustertext des gerade ausgewählten Knotens:
	Private Sub tvMustertexte_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvMustertexte.AfterSelect
		Dim objMustertext As clsMustertext = TryCast(e.Node.Tag, clsMustertext)
		' Nodes whose Tag is not a clsMustertext, such as grouping nodes, clear the preview
		' instead.
		txtMustertext.Text = If(objMustertext Is Nothing, "", objMustertext.Uebernahmetext())
	End Sub

	' Mustertext bei Doppelklick übernehmen:
	Private Sub tvMustertexte_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvMustertexte.NodeMouseDoubleClick
		If TypeOf e.Node.Tag Is clsMustertext Then Call cmdMustertextHinzufuegen_Click(sender, EventArgs.Empty)
	End Sub

	' ''''''''''''''''''''''''''
	' Mustertext-Schaltflächen '
	' ''''''''''''''''''''''''''
	Private Sub cmdMustertextHinzufuegen_Click(sender As Object, e As EventArgs) Handles cmdMustertextHinzufuegen.Click
		' Mustertext hinzufügen:
		If txtMustertext.Text.Trim = "" Then Exit Sub
		' Abschließenden Zeilenumbruch (bei bestehendem Text) entfernen:
		txtBegruendung.Text = If(txtBegruendung.Text.Trim = "", "", txtBegruendung.Text.TrimEnd & vbNewLine) & txtMustertext.Text
	End Sub

	Private Sub cmdTextbausteinverwaltung_Click(sender As Object, e As EventArgs) Handles cmdTextbausteinverwaltung.Click
		Me.Hide()
		frmTextbausteinverwaltung.ShowDialog()
		' Closing here does not copy txtBegruendung back, so unconfirmed edits are dropped after
		' the manager dialog returns.
		Me.Close()
	End Sub
End Class
