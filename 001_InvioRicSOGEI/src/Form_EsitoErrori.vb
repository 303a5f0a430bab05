' Queries a remote SOAP service for the outcome of earlier submissions, either by one protocol
' number or by a date range, and shows the reply in a grid. ButtonEsiti checks the input and calls
' InviaRichiestaEsito, which fills the grid with either per-submission counts or error codes. A
' click on a grid cell copies that row's first column into txtProtocolloSel, and BtnDettErrori
' passes it to RichiedeDettaglioErrori, which downloads a zip, extracts it into a temp folder and
' hands the extracted file to Form_ShowCSV. State is shared through module-level pub* values such
' as pubProtocollo, the credentials and the PIN codes.
Imports CButtonLib
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Net
Imports System.IO.Compression


Public Class Form_EsitoErrori
    ''' <summary>
    ''' Read by the caller after the dialog ends; it stays empty unless btnOpenPDF is clicked, which
    ''' sets it to "RICEVUTA".
    ''' </summary>
    Public pubRisposta As String = ""

    Private Sub BtnExit_Click(sender As Object, e As EventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' The protocol box is required only in protocol mode; in date mode the request goes ahead
    ''' whatever the box holds.
    ''' </summary>
    Private Sub ButtonEsiti_Click(sender As Object, e As EventArgs) Handles ButtonEsiti.Click
        If RBProtocollo.Checked = True Then
            If txtProtocollo.Text.Trim = "" Then
                MessageBox.Show("INDICARE IL PROTOCOLLO !", "AVVISO")
                Exit Sub
            Else
                pubProtocollo = txtProtocollo.Text.Trim
            End If
        End If
        ' Clearing the selection means the details button needs a row picked from the new results
        ' before it will run.
        txtProtocolloSel.Text = ""

        InviaRichiestaEsito()

    End Sub

    ''' <summary>
    ''' Builds the request from the form's mode, calls EsitoInvii and rebuilds DGWResult; any
    ''' exception, from the transport or from reading the reply, is shown through MessaggioErroreWS.
    ''' </summary>
    Sub InviaRichiestaEsito()
        Try
            pubProtocollo = txtProtocollo.Text.Trim

            ' Process-wide setting: TLS 1.2 applies to every later connection made through
            ' ServicePointManager, not only this one.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

            'Assign the Certificate callback method
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf CertificateHandlers

            ' The endpoint configuration name selects the binding from the application
            ' configuration, while pubWebServiceEsitoURL supplies the address.
            Dim EsitoWS As New WebServiceEsitoInvio.EsitoInvioDatiSpesa730Client("EsitoInvioDatiSpesa730Port", pubWebServiceEsitoURL)

            Dim InDati As New WebServiceEsitoInvio.datiInput
            Dim OUTDati As WebServiceEsitoInvio.datiOutput

            InDati.pinCode = pubPinCodeCriptato


            ' DATE
            If RBProtocollo.Checked = True Then
                InDati.protocollo = pubProtocollo
            Else
                ' Dates go out as day-month-year with dashes, so the fifth of March is sent as
                ' "05-03-" followed by the four-digit year.
                InDati.dataInizio = DTPInizio.Value.ToString("dd-MM-yyyy")
                InDati.dataFine = DTPFine.Value.ToString("dd-MM-yyyy")
            End If

            'IN CASO DI DELEGA --------------------------------------
            ' For an intermediary, the office goes in opzionale1 and the plain PIN replaces the
            ' encrypted one.
            If pubIntermediario = True Then
                InDati.opzionale1 = pubSedeIntermediario

                InDati.pinCode = pubPincode
            End If
            '--------------------------------------------------------

            EsitoWS.Endpoint.EndpointBehaviors.Add(New BasicAuthenticationBehavior(pubLogin, pubPassword))

            ' Credentials are supplied twice: through the added endpoint behavior and through the
            ' client's UserName credentials.
            EsitoWS.ClientCredentials.UserName.UserName = pubLogin
            EsitoWS.ClientCredentials.UserName.Password = pubPassword

            OUTDati = EsitoWS.EsitoInvii(InDati)
            DGWResult.Rows.Clear()
            ' Val reads the leading number of the status string, so "0" selects the positive
            ' branch and "1" the negative one; an empty or non-numeric status also yields 0 and is
            ' handled as success.
            If Val(OUTDati.esitoChiamata) = 0 Then
                With DGWResult
                    ' Columns are redefined on every call because the two branches give the grid
                    ' different shapes: seven columns here, two in the error branch.
                    .ColumnCount = 7
                    .RowCount = 1

                    .RowHeadersVisible = False

                    .Columns(0).Width = 110
                    .Columns(1).Width = 100
                    .Columns(2).Width = 200
                    .Columns(3).Width = 50
                    .Columns(4).Width = 50
                    .Columns(5).Width = 50

                    .Columns(0).HeaderCell.Value = "Protocollo"
                    .Columns(1).HeaderCell.Value = "Data invio"
                    .Columns(2).HeaderCell.Value = "Descrizione"
                    .Columns(3).HeaderCell.Value = "Inviati"
                    .Columns(4).HeaderCell.Value = "Accolti"
                    .Columns(5).HeaderCell.Value = "Errori"
                    .Columns(6).HeaderCell.Value = "Avvisi"


                    Dim aEsitiPositivi() As WebServiceEsitoInvio.dettaglioEsitoPositivo = OUTDati.esitiPositivi
                    ' UBound on an array of n elements gives n-1, so three outcomes run i from 0
                    ' to 2; if the reply carries no array, UBound throws and the Catch reports it.
                    For i As Integer = 0 To UBound(aEsitiPositivi)
                        With aEsitiPositivi(i)
                            Dim s() As String = {.protocollo, .dataInvio, .descrizione,
                               .nInviati.ToString, .nAccolti.ToString, .nErrori.ToString, .nWarnings.ToString}
                            DGWResult.Rows.Add(s)
                        End With
                    Next
                    ' The details button is made visible only from this branch; the error branch
                    ' leaves its visibility unchanged.
                    BtnDettErrori.Visible = True
                End With

            Else

                With DGWResult
                    .ColumnCount = 2
                    .RowCount = 1

                    .RowHeadersVisible = False

                    .Columns(0).Width = 80
                    .Columns(1).Width = 600

                    .ColumnHeadersVisible = True

                    .Columns(0).HeaderCell.Value = "Codice"
                    .Columns(1).HeaderCell.Value = "Descrizione"

                    Dim aEsitiNegativi() As WebServiceEsitoInvio.dettaglioEsitoNegativo = OUTDati.esitiNegativi
                    For i As Integer = 0 To UBound(aEsitiNegativi)
                        With aEsitiNegativi(i)
                            Dim s() As String = {.codice,
                               .descrizione}
                            DGWResult.Rows.Add(s)
                        End With
                    Next
                End With

            End If


            ' The validation callback is process-wide, so it is removed once the call has
            ' completed here.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = Nothing

        Catch ex As Exception
            MessageBox.Show(MessaggioErroreWS(ex), "ERRORE ESITO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Accepts the server certificate only when the standard checks found no error, so a name
    ''' mismatch or an untrusted chain makes the call fail.
    ''' </summary>
    Private Function CertificateHandlers(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal SSLerror As SslPolicyErrors) As Boolean
        Return SSLerror = SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Uses the protocol picked from the grid, not the one typed, and copies it back into the
    ''' search box, which switches the form to protocol mode through txtProtocollo_TextChanged.
    ''' </summary>
    Private Sub BtnDettErrori_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDettErrori.Click
        Dim sProtocollo As String = txtProtocolloSel.Text
        pubProtocollo = sProtocollo
        txtProtocollo.Text = sProtocollo
        If sProtocollo.Trim = "" Then
            MessageBox.Show("PROTOCOLLO NON VALIDO ", "AVVISO")
            Exit Sub
        End If

        Dim nRiga As Integer
        If nRiga >= 0 Then
            RichiedeDettaglioErrori(sProtocollo)
        Else
            MessageBox.Show("SELEZIONARE UNA RIGA ESITO.", "AVVISO")
        End If

    End Sub


    ''' <summary>
    ''' Downloads the error report for one protocol as a zip, writes it under the working drive's
    ''' temp folder, extracts it and opens the extracted file; when the service reports failure
    ''' nothing is written and only a message is shown.
    ''' </summary>
    Public Sub RichiedeDettaglioErrori(sProtocollo As String)
        ' ----------------------------------------------------------------------
        ' INVOCA IL WEB SERVICE
        ' ----------------------------------------------------------------------
        Try
            Dim DettaglioErroriWS As New WebServiceDettaglioErrori.DettaglioErrori730Client("DettaglioErrori730Port", pubWebServiceDettErroriURL)
            Dim InDati As New WebServiceDettaglioErrori.datiInput
            Dim OUTDati As WebServiceDettaglioErrori.datiOutput

            InDati.pinCode = pubPinCodeCriptato

            InDati.protocollo = sProtocollo

            ' ----------------------------------------------------------------------
            'CREAZIONE CARTELLE TEMPORANEE
            ' ----------------------------------------------------------------------
            Dim LOCFilePath As String = pubDiscoDiLavoro & ":\FENDENIX\TMP"
            ' Dir returns an empty string when the folder is missing, so the folder is created on
            ' first use and reused afterwards.
            If Dir(LOCFilePath, FileAttribute.Directory) = "" Then
                MkDir(LOCFilePath)
            End If

            Dim LOCFILEZIPName As String
            ' The zip is named after the protocol, so a repeat request for the same protocol
            ' writes over the earlier file.
            LOCFILEZIPName = LOCFilePath & "\" & sProtocollo & ".zip"

            Dim LOCFILECSVName As String = ""


            ' ----------------------------------------------------------------------
            'IN CASO DI DELEGA
            ' ----------------------------------------------------------------------
            If pubIntermediario = True Then
                ' Same delegation rule as in InviaRichiestaEsito.
                InDati.opzionale1 = pubSedeIntermediario

                InDati.pinCode = pubPincode
            End If
            ' ----------------------------------------------------------------------

            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12

            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf CertificateHandlers

            DettaglioErroriWS.ClientCredentials.UserName.UserName = pubLogin
            DettaglioErroriWS.ClientCredentials.UserName.Password = pubPassword
            DettaglioErroriWS.Endpoint.EndpointBehaviors.Add(New BasicAuthenticationBehavior(pubLogin, pubPassword))

            OUTDati = DettaglioErroriWS.DettaglioErrori(InDati)

            If Val(OUTDati.esitoChiamata) = 0 Then
                'SCRITTURA FISICA DEI FILE IN LOCALE
                'FILE ZIP
                System.IO.File.WriteAllBytes(LOCFILEZIPName, OUTDati.esitiPositivi.dettagliEsito.csv)

                'UNZIP DEL CONTENUTO DEL FILE
                Dim extractPath As String = LOCFilePath
                Dim extractFullPath As String = System.IO.Path.GetFullPath(extractPath).TrimEnd(System.IO.Path.DirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
                Using archive As ZipArchive = ZipFile.OpenRead(LOCFILEZIPName)
                    For Each entry As ZipArchiveEntry In archive.Entries
                        ' GetFullPath resolves ".." segments, so an entry named "..\a.csv"
                        ' resolves to the folder above TMP and is rejected by the check below.
                        Dim destPath As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(extractPath, entry.FullName))
                        ' Entries whose resolved path falls outside the temp folder are skipped.
                        ' The trailing separator added above matters here: without it,
                        ' "X:\FENDENIX\TMP" would also match "X:\FENDENIX\TMP2\a.csv".
                        If Not destPath.StartsWith(extractFullPath, StringComparison.OrdinalIgnoreCase) Then
                            Continue For
                        End If
                        ' The True argument overwrites a file left by an earlier extraction.
                        entry.ExtractToFile(destPath, True)
                        ' Only the last extracted entry is remembered, so with several files the
                        ' viewer gets the last one; if every entry is skipped the name stays
                        ' empty.
                        LOCFILECSVName = LOCFilePath & "\" & entry.FullName
                    Next
                End Using

                'Cancello il file ZIP
                Kill(LOCFILEZIPName)

                ' The zip was deleted after the Using block released it; the viewer's default
                ' instance receives the file path before ShowDialog opens it modally.
                Form_ShowCSV.pubNomeFileCSV = LOCFILECSVName
                Form_ShowCSV.ShowDialog()

            Else
                MessageBox.Show("FILE ERRORI NON SCARICATO ")
            End If
            System.Net.ServicePointManager.ServerCertificateValidationCallback = Nothing

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Setting the text and the two date pickers fires their change handlers, which tick
    ''' RBProtocollo and RBData in turn; the If at the end runs last, so it alone decides the mode:
    ''' protocol when pubProtocollo holds text, dates otherwise.
    ''' </summary>
    Private Sub Form_EsitoErrori_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtProtocollo.Text = pubProtocollo
        DTPInizio.Value = Date.Now.AddDays(-7)
        DTPFine.Value = Date.Now
        DGWResult.Rows.Clear()
        If pubProtocollo.Trim <> "" Then
            RBProtocollo.Checked = True
        Else
            RBData.Checked = True
        End If
        txtProtocolloSel.Text = ""

    End Sub

    ''' <summary>
    ''' Editing either date picker or the protocol box switches the search mode to match, so
    ''' ButtonEsiti sends whichever the user edited last.
    ''' </summary>
    Private Sub DTPInizio_ValueChanged(sender As Object, e As EventArgs) Handles DTPInizio.ValueChanged
        RBData.Checked = True
    End Sub

    Private Sub DTPFine_ValueChanged(sender As Object, e As EventArgs) Handles DTPFine.ValueChanged
        RBData.Checked = True
    End Sub

    Private Sub txtProtocollo_TextChanged(sender As Object, e As EventArgs) Handles txtProtocollo.TextChanged
        RBProtocollo.Checked = True
    End Sub

    Private Sub DGWResult_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGWResult.CellContentClick
        ' A click on a column header's text comes with row index -1.
        If e.RowIndex < 0 Then Exit Sub
        ' The first column holds the protocol in the outcome grid and the code in the error grid.
        txtProtocolloSel.Text = DGWResult.Rows(e.RowIndex).Cells(0).Value
    End Sub

    Private Sub btnOpenPDF_Click(sender As Object, e As EventArgs) Handles btnOpenPDF.Click
        ' Ending the dialog instead of closing it keeps the instance, so the caller can still read
        ' pubRisposta.
        pubRisposta = "RICEVUTA"
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub ButtonEsiti_ClickButtonArea(Sender As Object, e As MouseEventArgs) Handles ButtonEsiti.ClickButtonArea

    End Sub
End Class
