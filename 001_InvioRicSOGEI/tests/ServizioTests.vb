Imports System.IO
Imports System.IO.Compression
Imports InvioRicSOGEI
Imports UglyToad.PdfPig
Imports Xunit

''' <summary>Send, outcome, error detail and receipt through the forms, against the SistemaTS stand-in.</summary>
Public Class ServizioTests
    ' A zip of two well-formed XML documents and a broken one.
    Private Shared Function CreaZip() As String
        ' Each call gets a new name built from a GUID, so tests never share or overwrite a zip.
        Dim percorso = Path.Combine(Path.GetTempPath(), "InvioSS_" & Guid.NewGuid().ToString("N") & ".zip")
        Using archivio = ZipFile.Open(percorso, ZipArchiveMode.Create)
            ' The third document has no closing spesa tag, which is why the error detail later
            ' lists spesa3.xml.
            For Each voce In {("spesa1.xml", "<precompilata><spesa>10.00</spesa></precompilata>"),
                              ("spesa2.xml", "<precompilata><spesa>25.50</spesa></precompilata>"),
                              ("spesa3.xml", "<precompilata><spesa>7.00</precompilata>")}
                ' Disposing the writer closes the entry before the next one is created, since a
                ' zip in Create mode allows only one open entry at a time.
                Using scrittore As New StreamWriter(archivio.CreateEntry(voce.Item1).Open())
                    scrittore.Write(voce.Item2)
                End Using
            Next
        End Using
        Return percorso
    End Function

    ' Starts the main window in test mode and sends a zip through INVIO DATI SISTEMA TS; returns the
    ' window and what the send window showed.
    Private Shared Function Invia(ByRef risultato As String, ParamArray altri As String()) As Form_Main
        ' Extra options are appended after the owner code and a fresh zip, in the same #KEY#value
        ' form.
        Dim finestra = AvviaMain({"C", "PRVMRA80A01H501U", CreaZip()}.Concat(altri).ToArray())
        finestra.chkTestMode.Checked = True
        Dim testo = ""
        ' The result is expected to be empty: no message box and no unhandled exception during the
        ' send.
        Assert.Empty(Esegui(AddressOf finestra.btnInvioSS.PerformClick,
                            Sub(f)
                                ' The handler runs once the send window is shown, so the result
                                ' text is read after INVIO has finished.
                                CType(f, Form_InvioSS).btnINVIO.PerformClick()
                                testo = CType(f, Form_InvioSS).RTBResult.Text
                            End Sub))
        risultato = testo
        Return finestra
    End Function

    ' Paints the grid, as its window shows it, then reads its rows.
    Private Shared Function Righe(griglia As DataGridView) As List(Of String)
        griglia.DrawToBitmap(New Drawing.Bitmap(griglia.Width, griglia.Height), griglia.ClientRectangle)
        ' The new-row placeholder and rows with an empty first cell are skipped. The cells are
        ' joined with ";", giving rows such as "E001;PROTOCOLLO NON TROVATO".
        Return griglia.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow AndAlso r.Cells(0).Value IsNot Nothing).
            Select(Function(r) String.Join(";", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToList()
    End Function

    <Fact>
    Public Sub SendShowsTheProtocolAndWritesTheLog()
        Directory.CreateDirectory("/:/SMART.EUR/AZ09")
        ' The old log is deleted so that what is read afterwards comes from this send only.
        File.Delete("/:/SMART.EUR/AZ09/___TS25.log")
        Dim risultato = ""
        ' "#ANNO#25" makes the log ___TS25.log in the AZ09 folder.
        Invia(risultato, "#PATH#AZ09\", "#ANNO#25").Dispose()
        Assert.Contains("Codice Esito: 0", risultato)
        Assert.NotEqual("", ModPublic.pubProtocollo)
        Assert.Contains("PROTOCOLLO:       " & ModPublic.pubProtocollo, risultato)
        Dim log = File.ReadAllText("/:/SMART.EUR/AZ09/___TS25.log")
        Assert.Contains("*** INVIO DI PROVA 'TEST MODE' ***", log)
        Assert.Contains("PROTOCOLLO:       " & ModPublic.pubProtocollo, log)
    End Sub

    <Fact>
    Public Sub SendWindowOutcomeOpensTheOutcomeWindowAndFreesTheMainOne()
        Dim finestra = AvviaMain("C", "PRVMRA80A01H501U", CreaZip())
        finestra.chkTestMode.Checked = True
        Dim aperte As New List(Of String)
        ' Every new window's name is recorded. ESITO in the send window opens the outcome window,
        ' which Esegui then handles in turn.
        Esegui(AddressOf finestra.btnInvioSS.PerformClick,
               Sub(f)
                   aperte.Add(f.Name)
                   If TypeOf f Is Form_InvioSS Then
                       CType(f, Form_InvioSS).btnINVIO.PerformClick()
                       CType(f, Form_InvioSS).BtnEsito.PerformClick()
                   End If
               End Sub)
        Assert.Equal({"Form_InvioSS", "Form_EsitoErrori"}, aperte)
        ' Once its dialogs are closed, the main window is expected to be usable again.
        Assert.True(finestra.Enabled)
        finestra.Dispose()
    End Sub

    <Fact>
    Public Sub SendRefusesAShortNameAMissingFileAndALargeOne()
        Dim finestra As New Form_InvioSS()
        Esegui(AddressOf finestra.Show)
        finestra.txtURL_FileZIP.Text = "/tmp/a.zip"
        ' "a.zip" is refused for its length before the file is even looked for.
        finestra.txtFileName.Text = "a.zip"
        Assert.StartsWith("LA LUNGHEZZA DEL NOME FILE", Messaggio(AddressOf finestra.btnINVIO.PerformClick))
        finestra.txtFileName.Text = "InvioSS_mancante.zip"
        finestra.txtURL_FileZIP.Text = "/tmp/InvioSS_mancante.zip"
        Assert.Equal("SELEZIONARE IL FILE ZIP DA ALLEGARE ALL'INVIO.", Messaggio(AddressOf finestra.btnINVIO.PerformClick))
        Dim grande = Path.Combine(Path.GetTempPath(), "InvioSS_grande.zip")
        ' New Byte(5000000) has upper bound 5000000, so the array holds 5,000,001 bytes, one more
        ' than 5,000,000.
        File.WriteAllBytes(grande, New Byte(5000000) {})
        finestra.txtURL_FileZIP.Text = grande
        Assert.Equal("FILE ALLEGATO SUPERIORE AL LIMITE DI 5MB !.", Messaggio(AddressOf finestra.btnINVIO.PerformClick))
        finestra.Dispose()
    End Sub

    <Fact>
    Public Sub ResultMenuCutsTheSelectedText()
        Dim finestra As New Form_InvioSS()
        Esegui(AddressOf finestra.Show)
        finestra.RTBResult.Text = "Invio eseguito"
        ' The first six characters are "Invio " including the space, so cutting them leaves
        ' "eseguito".
        finestra.RTBResult.Select(0, 6)
        finestra.CutToolStripMenuItem.PerformClick()
        Assert.Equal("eseguito", finestra.RTBResult.Text)
        finestra.Dispose()
    End Sub

    <Fact>
    Public Sub OutcomeByProtocolAndByDatesThenErrorDetail()
        Dim risultato = ""
        ' A send first makes pubProtocollo hold a fresh protocol to query.
        Invia(risultato).Dispose()
        Dim protocollo = ModPublic.pubProtocollo
        Dim esito As New Form_EsitoErrori()
        Esegui(AddressOf esito.Show)
        Assert.True(esito.RBProtocollo.Checked)
        Assert.Empty(Esegui(AddressOf esito.ButtonEsiti.PerformClick))
        ' The last four cells are expected to be 3, 2, 1 and 0, matching the three documents of
        ' which one is malformed.
        Assert.Contains(Righe(esito.DGWResult), Function(r) r.StartsWith(protocollo & ";") AndAlso r.EndsWith(";3;2;1;0"))
        ' A click on a header's text (row -1, as .NET reports it; Mono's grid raises none), then on the row.
        Dim clic = GetType(Form_EsitoErrori).GetMethod("DGWResult_CellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' A header click must leave the selection alone; only the row click fills
        ' txtProtocolloSel.
        clic.Invoke(esito, {esito.DGWResult, New DataGridViewCellEventArgs(0, -1)})
        clic.Invoke(esito, {esito.DGWResult, New DataGridViewCellEventArgs(0, 0)})
        Assert.Equal(protocollo, esito.txtProtocolloSel.Text)

        Dim perDate As New Form_EsitoErrori()
        Esegui(AddressOf perDate.Show)
        ' The date-range search is expected to find the same protocol without a message.
        perDate.RBData.Checked = True
        Assert.Empty(Esegui(AddressOf perDate.ButtonEsiti.PerformClick))
        Assert.Contains(Righe(perDate.DGWResult), Function(r) r.StartsWith(protocollo & ";"))
        perDate.Dispose()

        ' The CSV window is read once it has loaded the file; the file is then removed, as another
        ' program may do, before the window goes to delete it.
        Dim csv As List(Of String) = Nothing
        ' The My.Forms default instance is used, so the Load handler runs only if the detail
        ' request shows this same instance.
        Dim finestraCsv = Global.InvioRicSOGEI.My.MyProject.Forms.Form_ShowCSV
        AddHandler finestraCsv.Load, Sub()
                                         csv = Righe(finestraCsv.DGWResult)
                                         File.Delete(finestraCsv.pubNomeFileCSV)
                                     End Sub
        ' Called directly, the detail request must show no message even though the CSV file is
        ' already gone when the window tries to delete it.
        Assert.Empty(Esegui(Sub() esito.RichiedeDettaglioErrori(protocollo)))
        ' The first 11 characters of the header row are "FILE;ERRORE".
        Assert.Equal("FILE;ERRORE", csv(0).Substring(0, 11))
        Assert.Single(csv.Skip(1))
        Assert.StartsWith("spesa3.xml;", csv(1))
        ' The downloaded detail zip is expected to be removed once it has been shown.
        Assert.False(File.Exists("/:/FENDENIX/TMP/" & protocollo & ".zip"))
        esito.Dispose()
    End Sub

    <Fact>
    Public Sub RefusalsAndFailuresAreShown()
        Dim finestra = AvviaMain("C", "PRVMRA80A01H501U", "/tmp/invio.zip")
        finestra.chkTestMode.Checked = True
        Dim trovate As List(Of String) = Nothing
        Dim messaggi = Esegui(AddressOf finestra.BtnEsito.PerformClick,
                              Sub(f)
                                  Dim esito = CType(f, Form_EsitoErrori)
                                  ' An unknown protocol comes back as a negative entry in the
                                  ' grid, not as a message box.
                                  esito.txtProtocollo.Text = "99999999999"
                                  esito.ButtonEsiti.PerformClick()
                                  trovate = Righe(esito.DGWResult)
                              End Sub)
        Assert.Empty(messaggi)
        Assert.Equal({"E001;PROTOCOLLO NON TROVATO"}, trovate)
        ' pubPassword is shared state, so the wrong password holds for every later call in this
        ' process.
        ModPublic.pubPassword = "Sbagliata"
        Dim esitoErrato As New Form_EsitoErrori()
        Esegui(AddressOf esitoErrato.Show)
        esitoErrato.txtProtocollo.Text = "1"
        Assert.StartsWith("ACCESSO NEGATO: LOGIN O PASSWORD ERRATI.", Messaggio(AddressOf esitoErrato.ButtonEsiti.PerformClick))
        ' Port 9 on the test host gets no answer, so the call fails at the connection.
        ModPublic.pubWebServiceEsitoURL = "https://invioSS730pTest.sanita.finanze.it:9/EsitoStatoInviiWEB/EsitoInvioDatiSpesa730Service"
        Assert.StartsWith("SERVIZIO NON RAGGIUNGIBILE", Messaggio(AddressOf esitoErrato.ButtonEsiti.PerformClick))
        esitoErrato.Dispose()
        finestra.Dispose()
    End Sub

    <Fact>
    Public Sub ReceiptIsSavedAsPdf()
        Dim risultato = ""
        Dim finestra = Invia(risultato)
        Dim protocollo = ModPublic.pubProtocollo
        Dim pdf = "/:/FENDENIX/TMP/" & protocollo & ".pdf"
        ' The old receipt is deleted so that the file read below must come from this request.
        File.Delete(pdf)
        ' Once saved, the PDF goes to the desktop's default program with no message shown.
        Assert.Empty(Esegui(AddressOf finestra.btnRicevute.PerformClick, Sub(f) CType(f, Form_RicevutePDF).ButtonRicevuta.PerformClick()))
        ' Only page one is read, with its words joined by single spaces so that labels and values
        ' can be matched as one text.
        Using documento = PdfDocument.Open(pdf)
            Dim testo = String.Join(" ", documento.GetPage(1).GetWords().Select(Function(w) w.Text))
            Assert.Contains("PROTOCOLLO: " & protocollo, testo)
            Assert.Contains("INVIATI: 3 ACCOLTI: 2 ERRORI: 1", testo)
        End Using

        Dim ricevuta As New Form_RicevutePDF()
        Esegui(AddressOf ricevuta.Show)
        ' An empty protocol is refused before any call is made.
        ricevuta.txtProtocollo.Text = ""
        Assert.Equal("INDICARE IL PROTOCOLLO !", Messaggio(AddressOf ricevuta.ButtonRicevuta.PerformClick))
        ricevuta.txtProtocollo.Text = "99999999999"
        ' An unknown protocol gets a nonzero outcome, shown together with its code and
        ' description.
        Assert.StartsWith("RICEVUTA NON DISPONIBILE", Messaggio(AddressOf ricevuta.ButtonRicevuta.PerformClick))
        ricevuta.Dispose()
        finestra.Dispose()
    End Sub
End Class
