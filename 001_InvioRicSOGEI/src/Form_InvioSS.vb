' A Windows dialog that sends a ZIP attachment to a SOAP web service over TLS 1.2 with basic
' authentication, then shows and logs the outcome. Shared pub* variables from elsewhere in the
' program supply the credentials, tax codes and endpoint, and receive back the attachment path
' and, on success, the protocol number. The Send button checks the inputs and then calls InviaSS,
' which builds the client and header, uploads the bytes and writes the result. The receipt button
' appears only after a successful send. Closing through the receipt or outcome buttons reports the
' user's choice to the caller through pubRisposta.
Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Net
Imports System.Net.Security
Imports System.Xml.Serialization
Imports System.IO
Imports System.ServiceModel
Imports System.ServiceModel.Description

Public Class Form_InvioSS
    ''' <summary>
    ''' Empty until the receipt or outcome button sets it to "RICEVUTA" or "ESITO"; the caller reads
    ''' it once the dialog has ended.
    ''' </summary>
    Public pubRisposta As String = ""
    ''' <summary>
    ''' Fills the fields from the shared values, so those values must be set before the form is
    ''' shown.
    ''' </summary>
    Private Sub Form_InvioSS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        txtCFProp.Text = pubCFProprietario
        btnRicevuta.Visible = False 'devo prima effettuare un invio del quale restituire la ricevuta
        '--- Nome del file DATI per consentirne poi il recupero
        txtFileName.Text = "InvioSS_" & pubCFProprietario & ".zip"
        '--- Path del file allgato ZIP
        txtURL_FileZIP.Text = pubURLAllegatoZIP
        ' Replaces the name built two lines above with the real file name taken from
        ' pubURLAllegatoZIP.
        txtFileName.Text = System.IO.Path.GetFileName(pubURLAllegatoZIP)
        lblEndPoint.Text = pubWebServiceURL
    End Sub

    ''' <summary>
    ''' The Cut, Copy and Paste menu items act only on the result box.
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        RTBResult.Cut()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        RTBResult.Copy()
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        RTBResult.Paste()
    End Sub


    ''' <summary>
    ''' Checks run in order and each failure shows a warning and returns before anything is sent:
    ''' name length, empty path, missing file, size.
    ''' </summary>
    Private Sub btnINVIO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnINVIO.Click
        '--- Controllo di validita della lunghezza del nome file e di esistenza del file
        If Len(txtFileName.Text.Trim) < 10 Then
            MessageBox.Show("LA LUNGHEZZA DEL NOME FILE NON E' VALIDA (ALMENO 6 CARATTERI).", "AVVISO")
            Exit Sub
        End If
        If Trim(txtURL_FileZIP.Text) = "" Then
            MessageBox.Show("SELEZIONARE IL FILE ZIP DA ALLEGARE ALL'INVIO.", "AVVISO")
            Exit Sub
        End If

        ' Dir returns empty text when no file matches the path, so a typed path to a missing file
        ' stops here.
        If Dir(txtURL_FileZIP.Text, FileAttribute.Normal) = "" Then
            MessageBox.Show("SELEZIONARE IL FILE ZIP DA ALLEGARE ALL'INVIO.", "AVVISO")
            Exit Sub
        End If
        Dim infoReader As System.IO.FileInfo
        infoReader = New System.IO.FileInfo(txtURL_FileZIP.Text)

        ' The limit is in bytes: a 5,000,000-byte file passes, while a 5,000,001-byte file is
        ' rejected.
        If infoReader.Length > 5000000 Then
            MessageBox.Show("FILE ALLEGATO SUPERIORE AL LIMITE DI 5MB !.", "AVVISO")
            Exit Sub
        End If
        GroupBoxEsito.Visible = True
        btnRicevuta.Visible = False '--- la ricevuta non deve essere abilitata subito..
        ' InviaSS reads the shared path rather than the text box, so a path typed by hand must be
        ' copied here first.
        pubURLAllegatoZIP = txtURL_FileZIP.Text
        InviaSS()
    End Sub

    ''' <summary>
    ''' Returns True only when the SSL policy reports no errors, so a name mismatch or chain problem
    ''' makes the call fail into the Catch below.
    ''' </summary>
    Private Function CertificateHandlers(ByVal sender As Object, ByVal certificate As X509Certificate,
                                         ByVal chain As X509Chain, ByVal SSLerror As SslPolicyErrors) As Boolean
        'Accetta solo un certificato valido del Webservice
        Return SSLerror = SslPolicyErrors.None
    End Function
    Public Sub InviaSS()
        Try

            ' Sets the protocol for the whole process, not just this client.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf CertificateHandlers)

            ' The client takes its binding from the endpoint configuration named here and its
            ' address from pubWebServiceURL.
            Dim client As New WebServiceInvioSS.InvioTelematicoSS730pMtomClient("InvioTelematicoSS730pMtomPort", pubWebServiceURL)

            '--- Dati di intestazione 
            Dim proprietario As New WebServiceInvioSS.proprietario

            '--- Inserimento delle credenziali di accesso al servizio nei parametri d'intestazione

            client.Endpoint.EndpointBehaviors.Add(New BasicAuthenticationBehavior(pubLogin, pubPassword))


            proprietario.cfProprietario = pubCFProprietario
            ' ASL, region and SSA codes are filled only when pubMedicoStruttura is "S"; otherwise
            ' only the owner's tax code goes in the header.
            If pubMedicoStruttura = "S" Then
                proprietario.codiceAsl = pubCodiceAsl
                proprietario.codiceRegione = pubCodiceRegione
                proprietario.codiceSSA = pubCodiceSSA
            End If

            '--- Leggo il file ZIP in un array di byte (ATTENZIONE: al formato XML conforme XSD definito nel prototipo del WS)
            '=====================================================
            Dim buffer As Byte() = System.IO.File.ReadAllBytes(pubURLAllegatoZIP)

            '--- Passaggio dei parametri per l'invio SS
            Dim pinCode As String = pubPinCodeCriptato

            Dim item As WebServiceInvioSS.ricevutaInvio

            Dim nomeFileAllegato As String
            nomeFileAllegato = txtFileName.Text.Trim
            Dim opzionale1 As String
            opzionale1 = Nothing

            ' With an intermediary, opzionale1 carries the site, and the PIN typed by the user
            ' replaces the encrypted one. Otherwise opzionale1 stays Nothing.
            If pubIntermediario = True Then
                opzionale1 = pubSedeIntermediario.Trim
                pinCode = pubPincode  'nel caso in cui sia in atto una delega il pincode è quello digitato
            End If


            ' Arguments in order: file name, PIN, header, opzionale1, two unused Nothing values,
            ' then the raw ZIP bytes.
            item = client.inviaFileMtom(nomeFileAllegato, pinCode, proprietario, opzionale1, Nothing, Nothing, buffer)
            client.Close()
            ' Clears the process-wide validation callback once the call has returned.
            ServicePointManager.ServerCertificateValidationCallback = Nothing

            '=====================================================

            If pubFileLog.Trim <> "" Then
                ' A separate Try means that a failure to write the log shows only a message, and
                ' the result is still displayed below.
                Try
                    Dim Riga As String = ""
                    ' Each log entry opens with a timestamp line and ends with a blank line, so
                    ' entries appended over time stay apart.
                    Riga = "--- " & Date.Now.ToString("dd/MM/yyyy HH:mm:ss") & " ---" & vbCrLf
                    If pubTestMode = True Then
                        Riga = Riga & "*** INVIO DI PROVA 'TEST MODE' ***" & vbCrLf
                    End If
                    Riga = Riga & "LOGIN: " & pubLogin & vbCrLf
                    If pubIntermediario = True Then
                        Riga = Riga & "INTERM. ENTRATEL: " & pubCodFiscIntermediario & "  (opzionale1: " & opzionale1 & ")" & vbCrLf
                    End If
                    Riga = Riga & "ALLEGATO: " & pubURLAllegatoZIP & vbCrLf
                    Riga = Riga & "C.F.MEDICO/PROP.: " & pubCFProprietario & vbCrLf
                    Riga = Riga & "ESITO: " & item.codiceEsito & " - " & item.descrizioneEsito & vbCrLf
                    Riga = Riga & "PROTOCOLLO:       " & item.protocollo & vbCrLf
                    Riga = Riga & "DATA ACCOGLIENZA: " & item.dataAccoglienza & vbCrLf
                    Riga = Riga & " " & vbCrLf
                    System.IO.File.AppendAllText(pubFileLog, Riga)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

            ' The result box is cleared so it shows only the latest send.
            RTBResult.Clear()
            RTBResult.AppendText("Invio eseguito --> " & Date.Now.ToString("dd/MM/yyyy HH:mm:ss") & vbCrLf)
            RTBResult.AppendText("Codice Esito: " & item.codiceEsito & vbCrLf)
            RTBResult.AppendText(item.descrizioneEsito & vbCrLf)

            ' Val turns the code text into a number, so "0" and "00" both count as success; only
            ' then is the protocol stored and the receipt button shown.
            If Val(item.codiceEsito) = 0 Then
                '--- Invocazione eseguita con Esito OK
                pubProtocollo = item.protocollo
                RTBResult.AppendText("DATA ACCOGLIENZA: " & item.dataAccoglienza & vbCrLf)
                RTBResult.AppendText("PROTOCOLLO:       " & item.protocollo & vbCrLf)
                'abilito il pulsante di richiesta della ricevuta
                btnRicevuta.Visible = True
            End If
        Catch ex As Exception
            ' Any exception from building the client, reading the file or calling the service
            ' lands here; MessaggioErroreWS turns it into text, and the receipt button stays
            ' hidden because the Send handler hid it.
            Dim Stringa_Errore As String = ""
            Stringa_Errore = MessaggioErroreWS(ex)
            RTBResult.Clear()
            RTBResult.AppendText(Stringa_Errore)
            MessageBox.Show(Stringa_Errore, "ERRORE INVIO", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSelFileZIP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelFileZIP.Click

        ' The chosen path goes straight into the shared variable as well as the text box, so the
        ' name field and a later send use the same file.
        Dim dlgSelezione As New OpenFileDialog()
        dlgSelezione.Title = "Selezione allegato zip"
        dlgSelezione.InitialDirectory = "C:\"
        dlgSelezione.Filter = "All files zip(*.zip)|*.zip|All files zip(*.zip)|*.zip"
        dlgSelezione.FilterIndex = 2
        dlgSelezione.RestoreDirectory = True
        If dlgSelezione.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim pathfile As String = dlgSelezione.FileName
            txtURL_FileZIP.Text = pathfile
            pubURLAllegatoZIP = pathfile
            txtFileName.Text = System.IO.Path.GetFileName(pubURLAllegatoZIP)

        End If
    End Sub

    Private Sub btnRicevuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRicevuta.Click
        pubRisposta = "RICEVUTA"
        ' Ending the dialog rather than closing it keeps this instance, and pubRisposta, available to
        ' the code that opened the form.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Works like the receipt button but is available without a prior send, reporting "ESITO" to
    ''' the caller.
    ''' </summary>
    Private Sub BtnEsito_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEsito.Click
        pubRisposta = "ESITO"
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Close leaves pubRisposta as it was, so the caller can tell an exit from a receipt or outcome
    ''' request.
    ''' </summary>
    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub
End Class
