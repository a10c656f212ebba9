Imports System.IO
Imports System.Net

Public Class frmAutoUpdate

    'Webclient
    Dim wc As New System.Net.WebClient
    ''' <summary>
    ''' Holds the stored date of the last update check plus one month; Update30Tage compares it with
    ''' today.
    ''' </summary>
    Dim dateLetzePruefung As Date

    'Pfade
    Const UPDATE_ORDNER = "https://www.kanzleisoftware.example/produkte/rvg-premium/download/"
    Dim VersionFilePath As String = UPDATE_ORDNER & "update.txt?dl=1"
    Dim UpdateDownloadPath As String = UPDATE_ORDNER & "QuanoBex-RVGpremium-Setup.exe"

    ''' <summary>
    ''' The file name is appended directly to strStrafkostenSystem, so that value must already end
    ''' with a path separator.
    ''' </summary>
    Dim SaveFileName As String = strStrafkostenSystem & "rvgpremium_update.exe"

#Region "Allgemein"

    Private Sub Bildschirm_einpassen(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        modDesign.In_Bildschirm_einpassen(Me, Nothing)
    End Sub

    Private Sub frmAutoUpdate_Logo(sender As System.Object, e As System.EventArgs) Handles Me.Load
        modDesign.Logo_einsetzen(Me.PictureBox1, True)
    End Sub

    Public Sub Update30Tage()
        ' DateAdd with "m" adds one calendar month, not 30 days. CDate parses the stored setting
        ' with the current culture, so the setting must hold a date string that this culture can
        ' read.
        dateLetzePruefung = DateAdd("m", 1, CDate(My.Settings.LetzteUpdatepruefung))

        ' When the month has not yet passed, the form closes without ever being shown.
        If dateLetzePruefung < Today Then
            CheckForUpdate()
        Else
            Me.Close()
        End If

    End Sub

    Public Sub CheckForUpdateManuell()

        ' Only the manual path tells the user that there is no connection; CheckForUpdate itself
        ' exits silently in that case.
        If TestInternetConnection() = False Then
            MessageBox.Show("Es besteht keine Internetverbindung.", "QuanoBex RVG premium: Update-Prüfung", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        CheckForUpdate()

    End Sub

    Public Sub CheckForUpdate()

        ' The opt-out box is cleared on every check, so a skipped month has to be chosen again
        ' each time the form appears.
        chk30TagekeineUpdatepruefung.Checked = False

        If TestInternetConnection() = False Then
            Exit Sub
        End If

        Try

            Dim strNeuerVersion As String
            Dim strHinweiseUpdate As String
            Dim strHinweiseKosten As String

            ' This sets TLS 1.2 for the whole process before the HTTPS download.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            Dim updateinfo As String = wc.DownloadString(VersionFilePath)

            ' An empty response ends the check with no form and no message.
            If updateinfo <> "" Then

                ' The expected response has three semicolon-separated fields: version, update
                ' notes and cost notes. With fewer than three fields, the indexing below throws,
                ' and the Catch block handles it.
                Dim Infos() As String = updateinfo.Split(CType(";", Char))

                strNeuerVersion = Trim(Infos(0))
                strHinweiseUpdate = Infos(1)
                strHinweiseKosten = Infos(2)

                ' Only a newer version fills the labels and shows this form non-modally.
                If Version_neuer(strNeuerVersion) = True Then

                    lblAlteVersion.Text = My.Application.Info.Version.ToString
                    lblNeueVersion.Text = strNeuerVersion
                    lblHinweiseUpdate.Text = strHinweiseUpdate
                    lblHinweiseKostenpflicht.Text = strHinweiseKosten

                    MyBase.Show()

                Else

                    ' The "up to date" message appears only for a manual check. The flag is then
                    ' reset, so later automatic checks stay quiet.
                    If bolUpdateManuell = True Then

                        bolUpdateManuell = False
                        MessageBox.Show("Ihre Version ist aktuell.", "QuanoBex RVG premium: Version aktuell", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If

                End If

            End If

        Catch ex As Exception
            ' Every failure is logged, but only a manual check shows the user a message.
            clsErrorReport.Log2SysTemp(ex, False)

            If bolUpdateManuell = True Then
                bolUpdateManuell = False

                MessageBox.Show("Die Update-Prüfung ist zurzeit nicht möglich. Bitte versuchen Sie es später erneut oder informieren Sie sich auf www.kanzleisoftware.example." _
                            & vbNewLine & vbNewLine _
                            & "(" & ex.Message & ")" _
                            , "QuanoBex RVG premium: Update-Prüfung", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        End Try

    End Sub

    Private Function Version_neuer(ByVal strVersion As String) As Boolean

        Dim versionNew As Version = Nothing

        'Hinweis Versionsaufbau: x.x.x.x
        If strVersion.Contains(".") = True AndAlso Version.TryParse(strVersion, versionNew) = True Then
            Version_neuer = (versionNew > My.Application.Info.Version)
        Else

            Dim versionNewInt As Integer
            If Integer.TryParse(strVersion, versionNewInt) = False Then
                Return False
            End If

            'Hinweis Versionsaufbau: xxxx
            Return (versionNewInt > CInt(My.Application.Info.Version.ToString.Replace(".", "")))

        End If

    End Function

    Private Function TestInternetConnection() As Boolean
        Try
            Using myPing As New Net.NetworkInformation.Ping()
                ' Reachability is tested by ping, so a host or network that blocks ICMP reads as
                ' offline. Any exception also yields False.
                TestInternetConnection = (myPing.Send("kanzleisoftware.example").Status = Net.NetworkInformation.IPStatus.Success)
            End Using
        Catch ex As Exception
            TestInternetConnection = False
        End Try
    End Function


#End Region

#Region "Buttons etc."

    Private Sub cmdAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbrechen.Click

        ' Storing today makes Update30Tage skip checks until a month from now.
        If chk30TagekeineUpdatepruefung.Checked = True Then
            My.Settings.LetzteUpdatepruefung = Today.ToString
        End If

        Me.Close()

    End Sub

    Private Sub cmdUpdateinstallieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateinstallieren.Click

        Try

            Cursor.Current = Cursors.WaitCursor

            ' Any earlier download is deleted first, so a fresh copy is always fetched.
            If My.Computer.FileSystem.FileExists(SaveFileName) Then
                System.IO.File.Delete(SaveFileName)
            End If

            ' DownloadFile is synchronous and blocks the form while the setup file downloads.
            wc.DownloadFile(UpdateDownloadPath, SaveFileName)

            MessageBox.Show("Das Update wurde erfolgreich heruntergeladen. Bitte warten Sie einen Moment. QuanoBex RVG premium wird geschlossen und die neue Version wird installiert. Folgen Sie bitte den Anweisungen. Danach kann das Programm neu gestartet werden." _
                            , "QuanoBex RVG premium: Download neue Version", MessageBoxButtons.OK, MessageBoxIcon.Information)

            'Setup starten
            System.Diagnostics.Process.Start(SaveFileName)

            Cursor.Current = Cursors.Default
            ' The application exits right after the setup process starts, as the message above
            ' announces.
            Application.Exit()


        Catch ex As Exception
            ' Any failure in the download or the start of setup is shown only as the raw exception
            ' message.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

#End Region

End Class
