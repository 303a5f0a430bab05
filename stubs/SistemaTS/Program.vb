' Stand-in for the Sistema TS web services, which can't be had here: serves inviaFileMtom, EsitoInvii,
' DettaglioErrori and RicevutaPdf over HTTPS for both host names (with and without /entrate/), checks
' HTTP Basic credentials against utenti.csv and the PIN (decrypted with the certificate stand-in's
' private key), keeps what was sent in memory and answers MTOM multipart/related replies.
Imports System.IO.Compression
Imports System.Net
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports Microsoft.AspNetCore.Builder
Imports Microsoft.AspNetCore.Hosting
Imports Microsoft.AspNetCore.Http
Imports UglyToad.PdfPig.Core
Imports UglyToad.PdfPig.Fonts.Standard14Fonts
Imports UglyToad.PdfPig.Writer

Module Program
    Private Class Invio
        Public Login As String
        Public Protocollo As String
        Public Data As DateTime
        Public CFProprietario As String
        Public NomeFile As String
        Public Inviati As Integer
        Public Errori As New List(Of String)
    End Class

    Private ReadOnly invii As New List(Of Invio)
    Private utenti As Dictionary(Of String, String())
    Private chiavePin As RSA

    ' Arguments: the folder holding ca/server/sanitel certificates and keys, then the users file.
    Sub Main(args As String())
        Dim certificati = args(0)
        utenti = File.ReadAllLines(args(1)).Skip(1).Select(Function(r) r.Split(";"c)).ToDictionary(Function(c) c(0), Function(c) c)
        chiavePin = RSA.Create()
        chiavePin.ImportFromPem(File.ReadAllText(Path.Combine(certificati, "sanitel.key")))
        Dim certificatoServer = X509Certificate2.CreateFromPemFile(Path.Combine(certificati, "server.crt"), Path.Combine(certificati, "server.key"))
        certificatoServer = X509CertificateLoader.LoadPkcs12(certificatoServer.Export(X509ContentType.Pfx), Nothing)

        Dim builder = WebApplication.CreateBuilder()
        builder.WebHost.ConfigureKestrel(Sub(o) o.Listen(IPAddress.Loopback, 443, Sub(l) l.UseHttps(certificatoServer)))
        Dim app = builder.Build()
        app.Run(AddressOf Gestisci)
        app.Run()
    End Sub

    Private Async Function Gestisci(ctx As HttpContext) As Task
        Dim login = Autenticato(ctx.Request.Headers.Authorization.ToString())
        If login Is Nothing Then
            ctx.Response.StatusCode = 401
            ctx.Response.Headers.WWWAuthenticate = "Basic realm=""SistemaTS"""
            Return
        End If
        Dim corpo As New MemoryStream()
        Await ctx.Request.Body.CopyToAsync(corpo)
        Dim richiesta = LeggiBusta(ctx.Request.ContentType, corpo.ToArray())
        Dim operazione = richiesta.Root.Descendants().First(Function(e) e.Name.LocalName = "Body").Elements().First()
        Dim ns = operazione.Name.Namespace
        Dim risposta As XElement
        Dim percorso = ctx.Request.Path.Value
        If percorso.EndsWith("/InvioTelematicoSS730pMtomPort") Then
            risposta = InviaFile(login, operazione)
        ElseIf percorso.EndsWith("/EsitoInvioDatiSpesa730Service") Then
            risposta = Esito(login, operazione)
        ElseIf percorso.EndsWith("/DettaglioErrori730Service") Then
            risposta = DettaglioErrori(login, operazione)
        ElseIf percorso.EndsWith("/ricevutePdf") Then
            risposta = Ricevuta(login, operazione)
        Else
            ctx.Response.StatusCode = 404
            Return
        End If
        Dim soap As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Dim busta = New XElement(soap + "Envelope", New XElement(soap + "Body", New XElement(ns + (operazione.Name.LocalName & "Response"), risposta)))
        Await ScriviMtom(ctx.Response, busta)
    End Function

    Private Function Autenticato(intestazione As String) As String
        If Not intestazione.StartsWith("Basic ") Then Return Nothing
        Dim coppia = Encoding.UTF8.GetString(Convert.FromBase64String(intestazione.Substring(6))).Split({":"c}, 2)
        Dim utente As String() = Nothing
        If coppia.Length = 2 AndAlso utenti.TryGetValue(coppia(0), utente) AndAlso utente(1) = coppia(1) Then Return coppia(0)
        Return Nothing
    End Function

    ' The plain PIN when opzionale1 carries an intermediary's site, otherwise the PIN encrypted with
    ' the certificate's public key.
    Private Function PinValido(login As String, dati As XElement, Optional nomePin As String = "pinCode") As Boolean
        Dim pin = Campo(dati, nomePin)
        If Campo(dati, "opzionale1") = "" Then
            Try
                pin = Encoding.UTF8.GetString(chiavePin.Decrypt(Convert.FromBase64String(pin), RSAEncryptionPadding.Pkcs1))
            Catch ex As Exception
                Return False
            End Try
        End If
        Return pin = utenti(login)(2)
    End Function

    Private Function Campo(padre As XElement, nome As String) As String
        Dim elemento = padre.Descendants().FirstOrDefault(Function(e) e.Name.LocalName = nome)
        Return If(elemento Is Nothing, "", elemento.Value.Trim())
    End Function

    Private Function InviaFile(login As String, operazione As XElement) As XElement
        Dim esito = Sub(ricevuta As XElement, codice As String, descrizione As String)
                        ricevuta.Add(New XElement("codiceEsito", codice), New XElement("descrizioneEsito", descrizione))
                    End Sub
        Dim risposta As New XElement(operazione.Name.Namespace + "return")
        If Not PinValido(login, operazione, "pincodeInvianteCifrato") Then
            esito(risposta, "2", "PINCODE NON VALIDO")
            Return risposta
        End If
        Dim invio As New Invio With {.Login = login, .Data = DateTime.Now, .CFProprietario = Campo(operazione, "cfProprietario"), .NomeFile = Campo(operazione, "nomeFileAllegato")}
        Try
            Using zip As New ZipArchive(New MemoryStream(Convert.FromBase64String(Campo(operazione, "documento"))))
                For Each voce In zip.Entries.Where(Function(v) v.Name <> "")
                    invio.Inviati += 1
                    Try
                        Using lettore = voce.Open()
                            ' Each entry counts as accepted as soon as it loads as XML; the stub
                            ' checks no field of the document, whereas the real service also
                            ' rejects documents whose data fail its checks.
                            XDocument.Load(lettore)
                        End Using
                    Catch ex As Exception
                        invio.Errori.Add(voce.FullName & ";" & ex.Message.Replace(";"c, ","c).Replace(vbLf, " "))
                    End Try
                Next
            End Using
        Catch ex As InvalidDataException
            esito(risposta, "3", "FILE ALLEGATO NON VALIDO: " & ex.Message)
            Return risposta
        End Try
        SyncLock invii
            invio.Protocollo = invio.Data.ToString("yyMMdd") & (invii.Count + 1).ToString("D11")
            invii.Add(invio)
        End SyncLock
        risposta.Add(New XElement("codiceEsito", "0"), New XElement("dataAccoglienza", invio.Data.ToString("dd-MM-yyyy HH:mm:ss")),
                     New XElement("descrizioneEsito", "FILE ACCOLTO: " & invio.Inviati & " DOCUMENTI"), New XElement("protocollo", invio.Protocollo))
        Return risposta
    End Function

    Private Function Trova(login As String, protocollo As String) As Invio
        SyncLock invii
            Return invii.FirstOrDefault(Function(i) i.Login = login AndAlso i.Protocollo = protocollo)
        End SyncLock
    End Function

    Private Function Negativo(ns As XNamespace, codice As String, descrizione As String) As XElement
        Return New XElement(ns + "datiOutput", New XElement("esitoChiamata", "1"),
                            New XElement("esitiNegativi", New XElement("codice", codice), New XElement("descrizione", descrizione)))
    End Function

    Private Function Esito(login As String, operazione As XElement) As XElement
        Dim ns = operazione.Name.Namespace
        If Not PinValido(login, operazione) Then Return Negativo(ns, "E002", "PINCODE NON VALIDO")
        Dim trovati As List(Of Invio)
        Dim protocollo = Campo(operazione, "protocollo")
        SyncLock invii
            If protocollo <> "" Then
                trovati = invii.Where(Function(i) i.Login = login AndAlso i.Protocollo = protocollo).ToList()
            Else
                Dim inizio = DateTime.ParseExact(Campo(operazione, "dataInizio"), "dd-MM-yyyy", Nothing)
                Dim fine = DateTime.ParseExact(Campo(operazione, "dataFine"), "dd-MM-yyyy", Nothing)
                trovati = invii.Where(Function(i) i.Login = login AndAlso i.Data.Date >= inizio AndAlso i.Data.Date <= fine).ToList()
            End If
        End SyncLock
        If trovati.Count = 0 Then Return Negativo(ns, "E001", If(protocollo <> "", "PROTOCOLLO NON TROVATO", "NESSUN INVIO NEL PERIODO"))
        Dim risposta As New XElement(ns + "datiOutput", New XElement("esitoChiamata", "0"))
        For Each invio In trovati
            risposta.Add(New XElement("esitiPositivi",
                New XElement("protocollo", invio.Protocollo), New XElement("dataInvio", invio.Data.ToString("dd-MM-yyyy HH:mm:ss")),
                New XElement("descrizione", invio.NomeFile), New XElement("nInviati", invio.Inviati),
                New XElement("nAccolti", invio.Inviati - invio.Errori.Count), New XElement("nErrori", invio.Errori.Count), New XElement("nWarnings", 0)))
        Next
        Return risposta
    End Function

    Private Function DettaglioErrori(login As String, operazione As XElement) As XElement
        Dim ns = operazione.Name.Namespace
        If Not PinValido(login, operazione) Then Return Negativo(ns, "E002", "PINCODE NON VALIDO")
        Dim invio = Trova(login, Campo(operazione, "protocollo"))
        If invio Is Nothing Then Return Negativo(ns, "E001", "PROTOCOLLO NON TROVATO")
        Dim zip As New MemoryStream()
        Using archivio As New ZipArchive(zip, ZipArchiveMode.Create, True)
            Using scrittore As New StreamWriter(archivio.CreateEntry(invio.Protocollo & ".csv").Open())
                scrittore.WriteLine("FILE;ERRORE")
                For Each errore In invio.Errori
                    scrittore.WriteLine(errore)
                Next
            End Using
        End Using
        Return New XElement(ns + "datiOutput", New XElement("esitoChiamata", "0"),
                            New XElement("esitiPositivi", New XElement("dettagliEsito", New XElement("csv", Convert.ToBase64String(zip.ToArray())))))
    End Function

    Private Function Ricevuta(login As String, operazione As XElement) As XElement
        Dim ns = operazione.Name.Namespace
        Dim risposta As New XElement(ns + "datiOutput")
        Dim invio = Trova(login, Campo(operazione, "protocollo"))
        If Not PinValido(login, operazione) Then
            risposta.Add(New XElement("esitoChiamata", "2"), New XElement("descrizioneEsito", "PINCODE NON VALIDO"))
        ElseIf invio Is Nothing Then
            risposta.Add(New XElement("esitoChiamata", "1"), New XElement("descrizioneEsito", "PROTOCOLLO NON TROVATO"))
        Else
            ' The receipt is a five-line PDF built here, not the document the real service issues.
            Dim builder As New PdfDocumentBuilder()
            Dim pagina = builder.AddPage(595, 842)
            Dim font = builder.AddStandard14Font(Standard14Font.Helvetica)
            Dim y = 780
            For Each riga In {"RICEVUTA DI INVIO DATI SPESE SANITARIE", "PROTOCOLLO: " & invio.Protocollo,
                              "DATA ACCOGLIENZA: " & invio.Data.ToString("dd-MM-yyyy HH:mm:ss"), "CODICE FISCALE PROPRIETARIO: " & invio.CFProprietario,
                              "DOCUMENTI INVIATI: " & invio.Inviati & " ACCOLTI: " & (invio.Inviati - invio.Errori.Count) & " ERRORI: " & invio.Errori.Count}
                pagina.AddText(riga, 11, New PdfPoint(50, y), font)
                y -= 20
            Next
            risposta.Add(New XElement("esitoChiamata", "0"), New XElement("descrizioneEsito", "RICEVUTA DISPONIBILE"),
                         New XElement("pdf", Convert.ToBase64String(builder.Build())))
        End If
        Return risposta
    End Function

    ' Reads the SOAP envelope from a plain text/xml body or from the first part of an MTOM
    ' multipart/related body, putting each xop:Include back as the base64 of the part it names.
    Private Function LeggiBusta(tipo As String, corpo As Byte()) As XDocument
        If Not tipo.StartsWith("multipart/related", StringComparison.OrdinalIgnoreCase) Then Return XDocument.Load(New MemoryStream(corpo))
        ' Mono's client puts the MIME headers, with the boundary, at the start of the body: the first
        ' line that starts with "--" names the boundary either way.
        Dim testo = Encoding.Latin1.GetString(corpo)
        Dim confine = testo.Split(vbCrLf).First(Function(r) r.StartsWith("--")).Substring(2)
        Dim parti As New Dictionary(Of String, Byte())
        Dim radice As Byte() = Nothing
        For Each parte In testo.Split("--" & confine).Skip(1)
            Dim fineIntestazioni = parte.IndexOf(vbCrLf & vbCrLf)
            If fineIntestazioni < 0 Then Continue For
            Dim intestazioni = parte.Substring(0, fineIntestazioni)
            Dim contenuto = Encoding.Latin1.GetBytes(parte.Substring(fineIntestazioni + 4, parte.Length - fineIntestazioni - 6))
            Dim id = intestazioni.Split(vbCrLf).FirstOrDefault(Function(r) r.StartsWith("Content-ID:", StringComparison.OrdinalIgnoreCase))
            If radice Is Nothing Then radice = contenuto
            If id IsNot Nothing Then parti(id.Substring(11).Trim().Trim("<"c, ">"c)) = contenuto
        Next
        Dim busta = XDocument.Load(New MemoryStream(radice))
        For Each include In busta.Descendants().Where(Function(e) e.Name.LocalName = "Include").ToList()
            Dim riferimento = Uri.UnescapeDataString(include.Attribute("href").Value.Substring(4))
            include.Parent.Value = Convert.ToBase64String(parti(riferimento))
        Next
        Return busta
    End Function

    Private Async Function ScriviMtom(risposta As HttpResponse, busta As XElement) As Task
        Dim confine = "uuid:" & Guid.NewGuid().ToString()
        risposta.ContentType = "multipart/related; type=""application/xop+xml""; start=""<root@sistemats>""; start-info=""text/xml""; boundary=""" & confine & """"
        Dim testo = "--" & confine & vbCrLf &
                    "Content-Type: application/xop+xml; charset=utf-8; type=""text/xml""" & vbCrLf &
                    "Content-Transfer-Encoding: 8bit" & vbCrLf &
                    "Content-ID: <root@sistemats>" & vbCrLf & vbCrLf &
                    busta.ToString(SaveOptions.DisableFormatting) & vbCrLf &
                    "--" & confine & "--" & vbCrLf
        Dim corpo = Encoding.UTF8.GetBytes(testo)
        ' Mono's streamed MTOM reader may read on past the closing boundary: the connection is closed
        ' after each reply, so that it meets the end of the stream.
        risposta.Headers.Connection = "close"
        risposta.ContentLength = corpo.Length
        Await risposta.Body.WriteAsync(corpo)
    End Function
End Module
