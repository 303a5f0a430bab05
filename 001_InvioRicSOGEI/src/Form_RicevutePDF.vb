Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security

Public Class Form_RicevutePDF

    Private Sub BtnExit_Click(sender As Object, e As EventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub

    Private Sub Form_RicevutePDF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The protocol is prefilled from the shared pubProtocollo, which holds the protocol of the
        ' last send once one has been made.
        txtProtocollo.Text = pubProtocollo
    End Sub

    Private Sub ButtonRicevuta_Click(sender As Object, e As EventArgs) Handles ButtonRicevuta.Click
        ' A blank or whitespace-only protocol is refused before any call. The trimmed value is
        ' then written back to pubProtocollo so the other windows see it.
        If txtProtocollo.Text.Trim = "" Then
            MessageBox.Show("INDICARE IL PROTOCOLLO !", "AVVISO")
            Exit Sub
        End If
        pubProtocollo = txtProtocollo.Text.Trim
        RichiedeRicevutaPDF(pubProtocollo)
    End Sub

    ''' <summary>
    ''' Downloads the receipt of the protocol to disk:\FENDENIX\TMP\protocol.pdf and opens it.
    ''' </summary>
    Public Sub RichiedeRicevutaPDF(sProtocollo As String)
        Try
            ' The configuration name selects the binding, and the address comes from
            ' pubWebServicePDFURL, which test mode switches to the test host.
            Dim RicevuteWS As New WebServiceRicevutePDF.RicevutePdfClient("RicevutePdfPort", pubWebServicePDFURL)
            Dim InDati As New WebServiceRicevutePDF.datiInput
            Dim OUTDati As WebServiceRicevutePDF.datiOutput

            InDati.pinCode = pubPinCodeCriptato
            InDati.protocollo = sProtocollo

            Dim LOCFilePath As String = pubDiscoDiLavoro & ":\FENDENIX\TMP"
            ' Dir returns an empty string when the folder is missing, so the folder is created
            ' only then. For example, drive "C" and protocol "123" give C:\FENDENIX\TMP\123.pdf,
            ' which is overwritten on each request.
            If Dir(LOCFilePath, FileAttribute.Directory) = "" Then
                MkDir(LOCFilePath)
            End If
            Dim LOCFILEPDFName As String = LOCFilePath & "\" & sProtocollo & ".pdf"

            'IN CASO DI DELEGA
            If pubIntermediario = True Then
                InDati.opzionale1 = pubSedeIntermediario
                InDati.pinCode = pubPincode
            End If

            ' Both settings apply to the whole process and affect every connection opened until
            ' they change.
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf CertificateHandlers

            ' The behavior has to be on the endpoint before the first call, because that call
            ' opens the channel.
            RicevuteWS.Endpoint.EndpointBehaviors.Add(New BasicAuthenticationBehavior(pubLogin, pubPassword))

            OUTDati = RicevuteWS.RicevutaPdf(InDati)
            System.Net.ServicePointManager.ServerCertificateValidationCallback = Nothing

            ' Val turns the code's leading digits into a number, so "0" and "00" both mean
            ' success. A nonzero code such as "12" shows the code with its description instead.
            If Val(OUTDati.esitoChiamata) = 0 Then
                System.IO.File.WriteAllBytes(LOCFILEPDFName, OUTDati.pdf)
                ' On Unix xdg-open gets it: Mono's shell-execute does not hand a document on to it.
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    ' The path is quoted so that a space in it stays one argument, and backslashes
                    ' become slashes for the Unix file system.
                    System.Diagnostics.Process.Start("xdg-open", """" & LOCFILEPDFName.Replace("\", "/") & """")
                Else
                    System.Diagnostics.Process.Start(New ProcessStartInfo With {.FileName = LOCFILEPDFName, .UseShellExecute = True})
                End If
            Else
                MessageBox.Show("RICEVUTA NON DISPONIBILE: " & OUTDati.esitoChiamata & " - " & OUTDati.descrizioneEsito, "AVVISO")
            End If

        Catch ex As Exception
            MessageBox.Show(MessaggioErroreWS(ex), "ERRORE RICEVUTA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Function CertificateHandlers(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal SSLerror As SslPolicyErrors) As Boolean
        ' The server certificate is accepted only when there is no policy error at all.
        Return SSLerror = SslPolicyErrors.None
    End Function
End Class
