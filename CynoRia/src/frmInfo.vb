''' <summary>
''' About dialog that fits itself to the screen when loaded, fills its caption and labels from
''' My.Application.Info, and passes the web, mail and license-file links to Shell_oeffnen. All text
''' is set once, during loading; the click handlers only open a target or close the form.
''' </summary>
Public NotInheritable Class frmInfo
    Private Sub Bildschirm_einpassen(sender As Object, e As EventArgs) Handles MyBase.Load
        ' This and frmInfo_Load both handle the same Load event, each doing an independent part of
        ' the setup.
        In_Bildschirm_einpassen(Me, Nothing)
    End Sub
    Private Sub frmInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Logo_einsetzen(LogoPictureBox, True)

        Dim strTitel As String
        ' Titel aus AssemblyInfo.vb
        If My.Application.Info.Title <> "" Then
            strTitel = My.Application.Info.Title
        Else
            ' Fallback when the title is empty: everything after the last dot is stripped, so an
            ' assembly name Foo.Bar would become Foo.
            strTitel = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If

        ' The caption is "Info " followed by the chosen title.
        Me.Text = String.Format("Info {0}", strTitel)

        'Label LabelProductName mit Dateiinformation festlegen
        Me.LabelProductName.Text = My.Application.Info.ProductName

        'Label LabelVersion mit Dateiinformation festlegen. Version holen
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString) & " " & My.Application.Info.Trademark

        'Label LabelCopyright mit Dateiinformation festlegen
        Me.LabelCopyright.Text = My.Application.Info.Copyright

        'Label LabelCompanyName mit Dateiinformation festlegen
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName

        'TextBoxDescription mit Beschreibung aus My.Application.Info festlegen
        Me.TextBoxDescription.Text = My.Application.Info.Description

        ' Fixed attribution text for the bundled third-party components, set independently of the
        ' assembly information.
        Me.lblKomponenten.Text =
            "Fluent UI System Icons (Microsoft Corporation), PDFsharp (empira), ZUGFeRD-csharp (STwo Industries GmbH) und Bibliotheken der .NET Foundation – Open-Source-Software unter der MIT-Lizenz bzw. der Apache License 2.0."
    End Sub
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

    Private Sub LinkQuanoBex_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkQuanoBex.LinkClicked
        ' Only the address is passed; opening it is left to Shell_oeffnen.
        Shell_oeffnen("https://kanzleisoftware.example/product/rvg-premium/")
    End Sub

    Private Sub LinkLizenzen_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLizenzen.LinkClicked
        ' Resolved against the startup folder, so the license file must sit beside the executable.
        Dim strDatei As String = IO.Path.Combine(Application.StartupPath, "Lizenzen_Drittanbieter.txt")
        ' Shell_oeffnen opens the file in its associated program; any failure here ends in the
        ' not-found message.
        Try
            Shell_oeffnen(strDatei)
        Catch ex As Exception
            MsgBox("Die Datei mit den Lizenztexten wurde nicht gefunden:" & vbCrLf & strDatei, MsgBoxStyle.Information, "QuanoBex RVG premium: Lizenzen")
        End Try
    End Sub

    Private Sub LinkMail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkMail.LinkClicked
        Shell_oeffnen("mailto:info@kanzleisoftware.example")
    End Sub

End Class
