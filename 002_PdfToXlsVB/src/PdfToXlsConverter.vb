' Converts bank statement PDFs into single-sheet .xls workbooks, reading positioned words with
' PdfPig and writing cells with NPOI. Every converter takes the same path: pick pages with
' ConvertiPagine, cluster words into visual lines with RaggruppaPerRiga, sort lines top to bottom,
' locate column zones from a header row or from fixed positions, then classify each line. A line
' is either a movement (it starts with a date and carries an amount) or continuation text for the
' previous movement. The first public converter infers its columns from the header and writes the
' header's own labels, while the other three collect MovimentoBanca objects for
' ScriviMovimentiBanca's fixed five-column sheet. All state lives in locals of each call, and the
' only shared field is a read-only prefix table.
Imports System.Text.RegularExpressions

Public NotInheritable Class PdfToXlsConverter

    ''' <summary>
    ''' Upper-case openings that mark a line as a movement's main description rather than a
    ''' continuation; matching uses StartsWith on trimmed, upper-cased text. A trailing space makes
    ''' an entry need a following word, while entries without one, such as "OPERAZIONE POS", also
    ''' match text glued to them.
    ''' </summary>
    Private Shared ReadOnly PrefissiDescrizionePrincipale As String() = {"BONIFICO ", "PRELEVAMENTO ", "PAGAMENTI ", "CANONE ", "COMM. ", "COMMISSIONI ", "ADDEBITO ", "SDD CORE ", "IMPOSTE E TASSE", "VERSAMENTO ", "OPERAZIONE POS"}

    ''' <summary>
    ''' Private and empty, so the class is used only through its shared methods.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Converts a statement whose column layout is read from its own header row: each selected page
    ''' goes through TrovaHeaderERighe, which returns assembled rows of text, and this method turns
    ''' the amount columns into numeric cells. The header row is written once, from the first page
    ''' that yields a layout; later pages add data rows only. pagine takes a spec such as "1,3-5"
    ''' (blank means all pages), and bDareNegativo forces the left one of two amount columns
    ''' negative. Throws on a blank or missing PDF, a blank output path, a bad page spec, or when
    ''' the sheet runs out of rows.
    ''' </summary>
    Public Shared Function ConvertiBCC(
        ByVal filePdf As String,
        ByVal fileXls As String,
        Optional ByVal pagine As String = "",
        Optional ByVal bDareNegativo As Boolean = False
    ) As ConversionResult
        ' Reused out-parameter for every TryParseNumeroDecimale call in the cell loop; each call
        ' overwrites it.
        Dim numero As Double

        ' All inputs are checked before the PDF is opened, so a bad argument never leaves a
        ' half-written workbook.
        If String.IsNullOrWhiteSpace(filePdf) Then
            Throw New ArgumentException("Percorso PDF non valido.", "filePdf")
        End If
        If Not IO.File.Exists(filePdf) Then
            Throw New IO.FileNotFoundException("PDF non trovato.", filePdf)
        End If
        If String.IsNullOrWhiteSpace(fileXls) Then
            Throw New ArgumentException("Percorso XLS non valido.", "fileXls")
        End If

        ' Creates the output folder when missing; GetDirectoryName gives Nothing for a root path,
        ' which the whitespace test treats as nothing to create.
        Dim cartella = IO.Path.GetDirectoryName(IO.Path.GetFullPath(fileXls))
        If Not String.IsNullOrWhiteSpace(cartella) AndAlso Not IO.Directory.Exists(cartella) Then
            IO.Directory.CreateDirectory(cartella)
        End If

        ' HSSF writes the binary .xls format, whose sheets hold at most 65,536 rows; the row loop
        ' below checks that limit.
        Dim workbook As New NPOI.HSSF.UserModel.HSSFWorkbook()
        Dim foglio = workbook.CreateSheet("PDF")

        Dim stileHeader = workbook.CreateCellStyle()
        Dim fontHeader = workbook.CreateFont()
        fontHeader.IsBold = True
        stileHeader.SetFont(fontHeader)

        Dim stileNumero = workbook.CreateCellStyle()
        stileNumero.Alignment = NPOI.SS.UserModel.HorizontalAlignment.Right
        ' Amounts stay Double values and get thousands grouping with two decimals, so the
        ' spreadsheet can still sum them.
        stileNumero.DataFormat = workbook.CreateDataFormat().GetFormat("#,##0.00")

        Dim stileTesto = workbook.CreateCellStyle()
        stileTesto.Alignment = NPOI.SS.UserModel.HorizontalAlignment.Left

        ' indiceRigaXls is the next free sheet row; it advances past the header too, while
        ' totaleRigheEsportate counts data rows only.
        Dim totaleRigheEsportate As Integer = 0
        Dim totalePagineElaborate As Integer = 0
        Dim indiceRigaXls As Integer = 0
        Dim headerScritto As Boolean = False
        ' Layout of the first page that produced a header; it is used only at the end to size
        ' columns, so later pages never change the widths.
        Dim strutturaRiferimento As StrutturaTabella = Nothing

        ' The workbook is written only after this block, so if a page throws no output file is
        ' created or overwritten.
        Using documento = UglyToad.PdfPig.PdfDocument.Open(filePdf)
            ' Page numbers come back 1-based, ascending and without duplicates, so pages are
            ' always processed in document order whatever order pagine lists them in.
            Dim listaPagine = ConvertiPagine(pagine, documento.NumberOfPages)

            For Each numeroPagina In listaPagine
                Dim pagina = documento.GetPage(numeroPagina)
                Dim header As List(Of String) = Nothing
                Dim struttura As StrutturaTabella = Nothing
                ' header and struttura are ByRef outputs; struttura stays Nothing when the page
                ' has no recognizable table, and the returned list is then empty.
                Dim righe = TrovaHeaderERighe(pagina, header, struttura)

                ' EstraiHeader returns four or five labels whenever a layout exists, so in
                ' practice the first page with a layout writes the header.
                If Not headerScritto AndAlso struttura IsNot Nothing AndAlso header IsNot Nothing AndAlso header.Count >= 4 Then
                    strutturaRiferimento = struttura
                    Dim rigaHeader = foglio.CreateRow(indiceRigaXls)
                    For indiceColonna = 0 To header.Count - 1
                        Dim cella = rigaHeader.CreateCell(indiceColonna)
                        cella.SetCellValue(header(indiceColonna))
                        cella.CellStyle = stileHeader
                    Next
                    indiceRigaXls += 1
                    headerScritto = True
                End If

                If righe Is Nothing Then
                    righe = New List(Of List(Of String))
                End If

                ' Each row has NumeroColonne strings: date at 0, value date at 1, amounts from 2,
                ' description last.
                For Each valori In righe
                    If valori IsNot Nothing AndAlso valori.Count <> 0 Then
                        Dim rigaXls = foglio.CreateRow(indiceRigaXls)
                        For indiceColonna = 0 To valori.Count - 1
                            Dim cella = rigaXls.CreateCell(indiceColonna)
                            Dim testo = valori(indiceColonna)
                            ' The page's own layout decides which indexes are amounts, so every
                            ' page is typed by the header found on that page.
                            If struttura IsNot Nothing AndAlso indiceColonna >= 2 AndAlso indiceColonna < struttura.IndiceDescrizione Then
                                If TryParseNumeroDecimale(testo, numero) Then
                                    ' With two amount columns index 2 is the left one, which
                                    ' DeterminaStrutturaDaHeader names DARE; a single amount
                                    ' column keeps the sign as printed.
                                    If struttura.Importi.Count >= 2 AndAlso indiceColonna = 2 Then
                                        If bDareNegativo Then
                                            numero = -Math.Abs(numero)
                                        End If
                                    End If
                                    cella.SetCellValue(numero)
                                Else
                                    cella.SetCellValue("")
                                End If
                                cella.CellStyle = stileNumero
                            Else
                                cella.SetCellValue(testo)
                                cella.CellStyle = stileTesto
                            End If
                        Next
                        indiceRigaXls += 1
                        totaleRigheEsportate += 1
                        ' Tested after each row, so the exception fires once the next free index
                        ' reaches the format's last row index; the workbook built so far is
                        ' discarded.
                        If indiceRigaXls >= NPOI.SS.SpreadsheetVersion.EXCEL97.LastRowIndex Then
                            Throw New InvalidOperationException("Il formato XLS ha raggiunto il limite massimo di righe.")
                        End If
                    End If
                Next

                totalePagineElaborate += 1
            Next
        End Using

        ' Widths are in 1/256 of a character: 25600 gives the description about 100 characters,
        ' 4608 gives each amount 18 and 4096 gives the date columns 16.
        If strutturaRiferimento IsNot Nothing Then
            For indiceColonna = 0 To strutturaRiferimento.NumeroColonne - 1
                If indiceColonna = strutturaRiferimento.IndiceDescrizione Then
                    foglio.SetColumnWidth(indiceColonna, 25600)
                ElseIf indiceColonna >= 2 AndAlso indiceColonna < strutturaRiferimento.IndiceDescrizione Then
                    foglio.SetColumnWidth(indiceColonna, 4608)
                Else
                    foglio.SetColumnWidth(indiceColonna, 4096)
                End If
            Next
        End If

        ' Keeps the header visible while scrolling; skipped when no header was written, since row
        ' 0 then holds data.
        If headerScritto Then
            foglio.CreateFreezePane(0, 1)
        End If

        ' FileMode.Create truncates an existing file, and FileShare.None keeps other processes
        ' from opening it during the write.
        Using stream As New IO.FileStream(fileXls, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
            workbook.Write(stream)
        End Using
        workbook.Close()

        ' Reports the absolute output path, every selected page (even those without a table) and
        ' the number of data rows written.
        Return New ConversionResult With {
            .FileXls = IO.Path.GetFullPath(fileXls),
            .PagineElaborate = totalePagineElaborate,
            .RigheEsportate = totaleRigheEsportate
        }
    End Function

    ''' <summary>
    ''' Finds the movement table on one page and returns its rows as string lists, setting header to
    ''' the column labels and struttura to the geometry. It locates the first data row, searches up
    ''' to six lines above it for a header containing DATA, derives column positions from that
    ''' header, refines the amount anchors from the data, then walks downward merging description
    ''' lines into movements. Any step that fails returns the empty list with struttura left
    ''' Nothing.
    ''' </summary>
    Private Shared Function TrovaHeaderERighe(
        ByVal pagina As UglyToad.PdfPig.Content.Page,
        ByRef header As List(Of String),
        ByRef struttura As StrutturaTabella
    ) As List(Of List(Of String))
        Dim risultato As New List(Of List(Of String))
        header = New List(Of String)
        struttura = Nothing

        ' PDF y grows upward, so a larger Bottom means higher on the page; an empty page returns
        ' with header empty and struttura Nothing.
        Dim parole = pagina.GetWords() _
            .OrderByDescending(Function(w) w.BoundingBox.Bottom) _
            .ThenBy(Function(w) w.BoundingBox.Left) _
            .ToList()
        If parole.Count = 0 Then
            Return risultato
        End If

        ' Lines are ordered by their averaged centre, so index 0 is the top of the page.
        Dim righe = RaggruppaPerRiga(parole) _
            .OrderByDescending(Function(r) r.Y) _
            .ToList()

        ' The first data row is the topmost line whose leftmost word is a date and which holds any
        ' decimal number; everything above it is heading or page furniture.
        Dim indicePrimaRiga As Integer = -1
        For indiceRiga = 0 To righe.Count - 1
            If RigaDatiValida(OrdinaParole(righe(indiceRiga).Parole)) Then
                indicePrimaRiga = indiceRiga
                Exit For
            End If
        Next
        If indicePrimaRiga < 0 Then
            Return risultato
        End If

        Dim indiceHeader As Integer = -1
        For indiceRiga = indicePrimaRiga - 1 To Math.Max(0, indicePrimaRiga - 6) Step -1
            Dim testoRiga = String.Join(" ", OrdinaParole(righe(indiceRiga).Parole).Select(Function(w) w.Text)).Trim().ToUpperInvariant()
            If testoRiga.Contains("DATA") Then
                indiceHeader = indiceRiga
                Exit For
            End If
        Next
        If indiceHeader < 0 Then
            Return risultato
        End If

        Dim paroleHeader = OrdinaParole(righe(indiceHeader).Parole)
        ' Nothing unless the header has date, value-date and description words plus either a
        ' DARE/AVERE pair or a single amount word.
        struttura = DeterminaStrutturaDaHeader(paroleHeader)
        If struttura Is Nothing Then
            Return risultato
        End If

        ' Must run before EstraiRiga, because it replaces the header-based XRight anchors with
        ' positions measured on real amounts.
        CalcolaPosizioniImporti(righe, indicePrimaRiga, struttura)
        header = EstraiHeader(paroleHeader, struttura)

        ' Text seen on non-data lines before the next movement; descrizioneCerta marks text
        ' starting with a known prefix, which then becomes that movement's main description.
        Dim descrizionePendente As String = ""
        Dim descrizioneCerta As Boolean = False
        Dim indice = indicePrimaRiga

        ' indice only moves forward; every branch advances it, and the look-ahead below can
        ' advance it one extra step.
        While indice < righe.Count
            Dim paroleRiga = OrdinaParole(righe(indice).Parole)
            If paroleRiga Is Nothing OrElse paroleRiga.Count = 0 Then
                indice += 1
                Continue While
            End If

            ' A non-data line only feeds the pending text: a prefixed line always replaces it, a
            ' plain line is kept only when nothing is pending, so of two plain lines the first one
            ' wins.
            If Not RigaDatiValida(paroleRiga) Then
                Dim testo = EstraiTestoDescrizione(paroleRiga, struttura)
                If Not String.IsNullOrWhiteSpace(testo) Then
                    If IsDescrizionePrincipaleCerta(testo) Then
                        descrizionePendente = testo.Trim()
                        descrizioneCerta = True
                    ElseIf String.IsNullOrWhiteSpace(descrizionePendente) Then
                        descrizionePendente = testo.Trim()
                        descrizioneCerta = False
                    End If
                End If
                indice += 1
                Continue While
            End If

            ' The row passed RigaDatiValida on raw words, but its number must also land in an
            ' amount column; a row whose only number sits in the description area is dropped here.
            Dim valori = EstraiRiga(paroleRiga, struttura)
            If Not RigaEstrattaValida(valori, struttura) Then
                indice += 1
                Continue While
            End If

            Dim indiceDescrizione = struttura.IndiceDescrizione
            Dim descrizioneRiga = valori(indiceDescrizione).Trim()
            Dim descrizionePrincipale As String = ""
            Dim descrizioneAggiuntiva As String = ""

            ' Main text is a prefixed pending line, with the row's own text as addition; otherwise
            ' the row's own text; otherwise a plain pending line. Example: pending "BONIFICO A
            ' FAVORE" with row text "RIF 123" gives "BONIFICO A FAVORE RIF 123".
            If descrizioneCerta AndAlso Not String.IsNullOrWhiteSpace(descrizionePendente) Then
                descrizionePrincipale = descrizionePendente.Trim()
                If Not String.IsNullOrWhiteSpace(descrizioneRiga) Then
                    descrizioneAggiuntiva = descrizioneRiga.Trim()
                End If
            ElseIf Not String.IsNullOrWhiteSpace(descrizioneRiga) Then
                descrizionePrincipale = descrizioneRiga.Trim()
            ElseIf Not String.IsNullOrWhiteSpace(descrizionePendente) Then
                descrizionePrincipale = descrizionePendente.Trim()
            End If

            ' Pending text is consumed by this movement in every branch, so it never reaches a
            ' later one unless the look-ahead sets it again.
            descrizionePendente = ""
            descrizioneCerta = False

            ' When there is no addition yet, the single following line is examined if it is not a
            ' data line. Prefixed text is kept as pending for the next movement. Any other text is
            ' appended to this movement, or becomes its main text if it has none. Either way the
            ' line is taken here, so the next pass skips it.
            If String.IsNullOrWhiteSpace(descrizioneAggiuntiva) AndAlso indice + 1 < righe.Count Then
                Dim paroleSuccessive = OrdinaParole(righe(indice + 1).Parole)
                If paroleSuccessive IsNot Nothing AndAlso paroleSuccessive.Count > 0 AndAlso Not RigaDatiValida(paroleSuccessive) Then
                    Dim testoSuccessivo = EstraiTestoDescrizione(paroleSuccessive, struttura)
                    If Not String.IsNullOrWhiteSpace(testoSuccessivo) Then
                        If IsDescrizionePrincipaleCerta(testoSuccessivo) Then
                            descrizionePendente = testoSuccessivo.Trim()
                            descrizioneCerta = True
                        ElseIf Not String.IsNullOrWhiteSpace(descrizionePrincipale) Then
                            descrizioneAggiuntiva = testoSuccessivo.Trim()
                        Else
                            descrizionePrincipale = testoSuccessivo.Trim()
                        End If
                        ' Consumes the looked-ahead line, so with the increment at the end of the
                        ' loop the walk resumes two lines down; a line whose text was filtered out
                        ' is not consumed.
                        indice += 1
                    End If
                End If
            End If

            ' Main and added text are joined with one space; an addition without main text stands
            ' alone.
            Dim descrizioneFinale = descrizionePrincipale.Trim()
            If Not String.IsNullOrWhiteSpace(descrizioneAggiuntiva) Then
                If descrizioneFinale = "" Then
                    descrizioneFinale = descrizioneAggiuntiva.Trim()
                Else
                    descrizioneFinale = descrizioneFinale & " " & descrizioneAggiuntiva.Trim()
                End If
            End If

            ' Replaces whatever EstraiRiga put in the description slot with the merged text.
            valori(indiceDescrizione) = descrizioneFinale.Trim()
            risultato.Add(valori)
            indice += 1
        End While

        Return risultato
    End Function

    ''' <summary>
    ''' True when the trimmed, upper-cased text starts with any entry of
    ''' PrefissiDescrizionePrincipale; blank text gives False.
    ''' </summary>
    Private Shared Function IsDescrizionePrincipaleCerta(testo As String) As Boolean
        If String.IsNullOrWhiteSpace(testo) Then Return False

        Dim testoUp = testo.Trim().ToUpperInvariant()
        For Each prefisso In PrefissiDescrizionePrincipale
            If testoUp.StartsWith(prefisso) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Joins, left to right, the words whose left edge lies from 25 points before the description
    ''' header up to 350 points after it, leaving out dates and amounts to the left and text far to
    ''' the right. Example: XDescrizione 200 keeps words starting from 175 up to but not including
    ''' 550. If the joined text is page furniture by RigaDaIgnorare the result is empty, so callers
    ''' see no description. struttura must not be Nothing.
    ''' </summary>
    Private Shared Function EstraiTestoDescrizione(parole As List(Of UglyToad.PdfPig.Content.Word), struttura As StrutturaTabella) As String
        If parole Is Nothing OrElse parole.Count = 0 Then Return ""

        Dim testi As New List(Of String)
        Dim xLimite = struttura.XDescrizione + 350

        For Each parola In OrdinaParole(parole)
            If parola.BoundingBox.Left >= struttura.XDescrizione - 25 AndAlso parola.BoundingBox.Left < xLimite Then
                Dim testo = parola.Text.Trim()
                If Not String.IsNullOrWhiteSpace(testo) Then
                    testi.Add(testo)
                End If
            End If
        Next

        If testi.Count = 0 Then Return ""

        Dim risultato = String.Join(" ", testi).Trim()
        If RigaDaIgnorare(risultato) Then Return ""
        Return risultato
    End Function

    ''' <summary>
    ''' Maps header words to roles by the left edge of the first word matching each role. The ElseIf
    ''' chain gives each word one role, checked in the order date, value date, DARE, AVERE, amount,
    ''' description. The date word must equal DATA exactly after NormalizzaHeader, while the others
    ''' need only contain their keyword, so a word like "VAL." does not match VALUTA but "VALUTA:"
    ''' does.
    ''' </summary>
    Private Shared Function DeterminaStrutturaDaHeader(paroleHeader As List(Of UglyToad.PdfPig.Content.Word)) As StrutturaTabella
        If paroleHeader Is Nothing OrElse paroleHeader.Count = 0 Then Return Nothing

        Dim parolaData As UglyToad.PdfPig.Content.Word = Nothing
        Dim parolaValuta As UglyToad.PdfPig.Content.Word = Nothing
        Dim parolaDare As UglyToad.PdfPig.Content.Word = Nothing
        Dim parolaAvere As UglyToad.PdfPig.Content.Word = Nothing
        Dim parolaImporto As UglyToad.PdfPig.Content.Word = Nothing
        Dim parolaDescrizione As UglyToad.PdfPig.Content.Word = Nothing

        For Each parola In OrdinaParole(paroleHeader)
            Dim testo = NormalizzaHeader(parola.Text)
            If parolaData Is Nothing AndAlso testo = "DATA" Then
                parolaData = parola
            ElseIf parolaValuta Is Nothing AndAlso testo.Contains("VALUTA") Then
                parolaValuta = parola
            ElseIf parolaDare Is Nothing AndAlso testo.Contains("DARE") Then
                parolaDare = parola
            ElseIf parolaAvere Is Nothing AndAlso testo.Contains("AVERE") Then
                parolaAvere = parola
            ElseIf parolaImporto Is Nothing AndAlso (testo.Contains("IMPORTO") OrElse testo.Contains("AMMONTARE")) Then
                parolaImporto = parola
            ElseIf parolaDescrizione Is Nothing AndAlso (testo.Contains("DESCRIZIONE") OrElse testo.Contains("CAUSALE") OrElse testo.Contains("OPERAZIONI")) Then
                parolaDescrizione = parola
            End If
        Next

        ' Date, value date and description are mandatory; without any of them the page counts as
        ' having no table.
        If parolaData Is Nothing OrElse parolaValuta Is Nothing OrElse parolaDescrizione Is Nothing Then
            Return Nothing
        End If

        Dim struttura As New StrutturaTabella With {
            .XData = parolaData.BoundingBox.Left,
            .XValuta = parolaValuta.BoundingBox.Left,
            .XDescrizione = parolaDescrizione.BoundingBox.Left
        }

        ' DARE with AVERE gives five columns and description at index 4; a lone IMPORTO or
        ' AMMONTARE gives four with description at 3. Each amount's first XRight is the left edge
        ' of the next header word, a guess CalcolaPosizioniImporti replaces when it finds amounts.
        If parolaDare IsNot Nothing AndAlso parolaAvere IsNot Nothing Then
            struttura.NumeroColonne = 5
            struttura.IndiceDescrizione = 4
            struttura.Importi.Add(New ColonnaImporto With {.Nome = "DARE", .XHeader = parolaDare.BoundingBox.Left, .XRight = parolaAvere.BoundingBox.Left})
            struttura.Importi.Add(New ColonnaImporto With {.Nome = "AVERE", .XHeader = parolaAvere.BoundingBox.Left, .XRight = parolaDescrizione.BoundingBox.Left})
        ElseIf parolaImporto IsNot Nothing Then
            struttura.NumeroColonne = 4
            struttura.IndiceDescrizione = 3
            struttura.Importi.Add(New ColonnaImporto With {.Nome = "IMPORTO", .XHeader = parolaImporto.BoundingBox.Left, .XRight = parolaDescrizione.BoundingBox.Left})
        Else
            Return Nothing
        End If

        Return struttura
    End Function

    ''' <summary>
    ''' Measures where amounts really end and stores those right edges as XRight anchors for
    ''' TrovaColonnaImporto. It samples the right edge of each decimal left of the description
    ''' column on lines starting with a date. One column takes the median; two columns run a
    ''' two-centre clustering on the sorted edges. Anchors stay unchanged when nothing is sampled or
    ''' when all edges lie within 5 points of each other.
    ''' </summary>
    Private Shared Sub CalcolaPosizioniImporti(righe As List(Of RigaPdf), indicePrimaRiga As Integer, struttura As StrutturaTabella)
        If struttura Is Nothing OrElse struttura.Importi.Count = 0 Then Return

        Dim posizioni As New List(Of Double)
        Dim numero As Double

        For indiceRiga = indicePrimaRiga To righe.Count - 1
            Dim paroleRiga = OrdinaParole(righe(indiceRiga).Parole)
            ' Only lines starting with a date are sampled, so numbers in headings or continuation
            ' lines do not move the anchors.
            If paroleRiga.Count <> 0 AndAlso IsDataValida(paroleRiga(0).Text.Trim()) Then
                For Each parola In paroleRiga
                    ' The 5-point margin keeps numbers that begin in the description column, such
                    ' as references, out of the sample.
                    If TryParseNumeroDecimale(parola.Text, numero) AndAlso parola.BoundingBox.Left < struttura.XDescrizione - 5 Then
                        posizioni.Add(parola.BoundingBox.Right)
                    End If
                Next
            End If
        Next

        If posizioni.Count = 0 Then Return

        If struttura.Importi.Count = 1 Then
            struttura.Importi(0).XRight = Mediana(posizioni)
            Return
        End If

        Dim ordinate = posizioni.OrderBy(Function(x) x).ToList()
        If ordinate.Count < 2 Then Return

        ' Centres start at the smallest and largest edge. Example: edges 300, 301, 380 and 382
        ' split into {300,301} and {380,382}, giving centres 300.5 and 381; the next pass forms
        ' the same groups, so the loop stops.
        Dim centro1 = ordinate.First()
        Dim centro2 = ordinate.Last()
        If Math.Abs(centro1 - centro2) < 5 Then Return

        ' At most 20 passes; it ends early when both centres move under 0.01, or when a group
        ' empties, keeping the previous centres in that case.
        For iterazione = 1 To 20
            Dim gruppo1 As New List(Of Double)
            Dim gruppo2 As New List(Of Double)

            For Each valore In ordinate
                Dim distanza1 = Math.Abs(valore - centro1)
                Dim distanza2 = Math.Abs(valore - centro2)
                ' A value equally far from both centres joins the first group.
                If distanza1 <= distanza2 Then
                    gruppo1.Add(valore)
                Else
                    gruppo2.Add(valore)
                End If
            Next

            If gruppo1.Count = 0 OrElse gruppo2.Count = 0 Then
                Exit For
            End If

            Dim media1 = gruppo1.Average()
            Dim media2 = gruppo2.Average()
            If Math.Abs(media1 - centro1) < 0.01 AndAlso Math.Abs(media2 - centro2) < 0.01 Then
                centro1 = media1
                centro2 = media2
                Exit For
            End If
            centro1 = media1
            centro2 = media2
        Next

        ' The left centre always goes to the first amount column and the right one to the second,
        ' matching their header order.
        If centro1 > centro2 Then
            Dim temp = centro1
            centro1 = centro2
            centro2 = temp
        End If

        struttura.Importi(0).XRight = centro1
        struttura.Importi(1).XRight = centro2
    End Sub

    ''' <summary>
    ''' Splits one data line into NumeroColonne strings. The leftmost word is the date, and the
    ''' second becomes the value date only if it is a date or a run of asterisks. Each other decimal
    ''' word left of the description column goes to the amount column whose anchor is nearest its
    ''' right edge, a later word overwriting an earlier one in the same column. Unused words inside
    ''' the description window become the description; anything else is discarded.
    ''' </summary>
    Private Shared Function EstraiRiga(parole As List(Of UglyToad.PdfPig.Content.Word), struttura As StrutturaTabella) As List(Of String)
        Dim valori As New List(Of String)
        For indiceColonna = 0 To struttura.NumeroColonne - 1
            valori.Add("")
        Next

        ' Pre-filled blanks let callers index any column even for an empty line.
        If parole Is Nothing OrElse parole.Count = 0 Then Return valori

        parole = OrdinaParole(parole)
        ' Assigned words are remembered so they are neither read again as amounts nor added to the
        ' description.
        Dim usate As New HashSet(Of UglyToad.PdfPig.Content.Word)

        ' Taken without checking; RigaEstrattaValida rejects the row later if this is not a date.
        valori(0) = parole(0).Text.Trim()
        usate.Add(parole(0))

        If parole.Count > 1 Then
            Dim secondo = parole(1).Text.Trim()
            If IsDataValida(secondo) OrElse IsValutaSpeciale(secondo) Then
                valori(1) = secondo
                usate.Add(parole(1))
            End If
        End If

        Dim numero As Double
        For Each parola In parole
            If Not usate.Contains(parola) AndAlso TryParseNumeroDecimale(parola.Text, numero) Then
                If parola.BoundingBox.Left < struttura.XDescrizione - 5 Then
                    Dim indiceImporto = TrovaColonnaImporto(parola, struttura)
                    If indiceImporto >= 0 AndAlso indiceImporto < struttura.Importi.Count Then
                        Dim indiceColonna = 2 + indiceImporto
                        ' Amount indexes are 2 and, with two columns, 3; the check keeps them out
                        ' of the description slot.
                        If indiceColonna < struttura.IndiceDescrizione Then
                            valori(indiceColonna) = parola.Text.Trim()
                            usate.Add(parola)
                        End If
                    End If
                End If
            End If
        Next

        Dim testi As New List(Of String)
        For Each parola In parole
            If Not usate.Contains(parola) Then
                Dim xLimite = struttura.XDescrizione + 350
                If parola.BoundingBox.Left >= struttura.XDescrizione - 25 AndAlso parola.BoundingBox.Left < xLimite Then
                    testi.Add(parola.Text)
                End If
            End If
        Next

        valori(struttura.IndiceDescrizione) = String.Join(" ", testi).Trim()
        Return valori
    End Function

    ''' <summary>
    ''' Index of the anchor nearest the word's right edge: always 0 with one column, -1 with none.
    ''' Example: anchors 300.5 and 381 with a right edge of 379 give distances 78.5 and 2, so index
    ''' 1. Equal distances keep the lower index because the comparison is strict.
    ''' </summary>
    Private Shared Function TrovaColonnaImporto(parola As UglyToad.PdfPig.Content.Word, struttura As StrutturaTabella) As Integer
        If struttura Is Nothing OrElse struttura.Importi.Count = 0 Then Return -1
        If struttura.Importi.Count = 1 Then Return 0

        Dim xDestra = parola.BoundingBox.Right
        Dim indiceMigliore As Integer = -1
        Dim distanzaMinima As Double = Double.MaxValue

        For indiceImporto = 0 To struttura.Importi.Count - 1
            Dim distanza = Math.Abs(xDestra - struttura.Importi(indiceImporto).XRight)
            If distanza < distanzaMinima Then
                distanzaMinima = distanza
                indiceMigliore = indiceImporto
            End If
        Next

        If indiceMigliore < 0 OrElse indiceMigliore >= struttura.Importi.Count Then Return -1
        Return indiceMigliore
    End Function

    ''' <summary>
    ''' A data line needs at least two words, a date as its leftmost word and a decimal number
    ''' anywhere, even inside the description.
    ''' </summary>
    Private Shared Function RigaDatiValida(parole As List(Of UglyToad.PdfPig.Content.Word)) As Boolean
        If parole Is Nothing OrElse parole.Count < 2 Then Return False
        If Not IsDataValida(parole(0).Text.Trim()) Then Return False

        Dim numero As Double
        For Each parola In parole
            If TryParseNumeroDecimale(parola.Text, numero) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Works on the extracted strings: column 0 must be a date and at least one amount column must
    ''' hold a decimal.
    ''' </summary>
    Private Shared Function RigaEstrattaValida(valori As List(Of String), struttura As StrutturaTabella) As Boolean
        If valori Is Nothing OrElse valori.Count < struttura.NumeroColonne Then Return False
        If Not IsDataValida(valori(0)) Then Return False

        Dim numero As Double
        For indiceColonna = 2 To struttura.IndiceDescrizione - 1
            If TryParseNumeroDecimale(valori(indiceColonna), numero) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Labels follow the column order of EstraiRiga, each spelled as printed on the page, or the
    ''' keyword itself when no header word contains it.
    ''' </summary>
    Private Shared Function EstraiHeader(parole As List(Of UglyToad.PdfPig.Content.Word), struttura As StrutturaTabella) As List(Of String)
        Dim header As New List(Of String)

        If struttura.NumeroColonne = 5 Then
            header.Add(TrovaNomeHeader(parole, "DATA", "DATA"))
            header.Add(TrovaNomeHeader(parole, "VALUTA", "VALUTA"))
            header.Add(TrovaNomeHeader(parole, "DARE", "DARE"))
            header.Add(TrovaNomeHeader(parole, "AVERE", "AVERE"))
            header.Add(TrovaDescrizioneHeader(parole))
        Else
            header.Add(TrovaNomeHeader(parole, "DATA", "DATA"))
            header.Add(TrovaNomeHeader(parole, "VALUTA", "VALUTA"))
            header.Add(TrovaNomeHeader(parole, "IMPORTO", "IMPORTO"))
            header.Add(TrovaDescrizioneHeader(parole))
        End If

        Return header
    End Function

    ''' <summary>
    ''' First word, in list order, whose normalized text contains the keyword, returned trimmed but
    ''' otherwise as printed; fallback when none does.
    ''' </summary>
    Private Shared Function TrovaNomeHeader(parole As List(Of UglyToad.PdfPig.Content.Word), cerca As String, fallback As String) As String
        For Each parola In parole
            If NormalizzaHeader(parola.Text).Contains(cerca.ToUpperInvariant()) Then
                Return parola.Text.Trim()
            End If
        Next
        Return fallback
    End Function

    ''' <summary>
    ''' Joins the first description-like word and every word to its right, so a label such as
    ''' "DESCRIZIONE OPERAZIONI" stays whole; "DESCRIZIONE" when none matches.
    ''' </summary>
    Private Shared Function TrovaDescrizioneHeader(parole As List(Of UglyToad.PdfPig.Content.Word)) As String
        Dim testi As New List(Of String)
        Dim trovata As Boolean = False

        For Each parola In OrdinaParole(parole)
            Dim testo = NormalizzaHeader(parola.Text)
            If Not trovata Then
                If testo.Contains("DESCRIZIONE") OrElse testo.Contains("CAUSALE") OrElse testo.Contains("OPERAZIONI") Then
                    trovata = True
                End If
            End If
            If trovata Then
                testi.Add(parola.Text)
            End If
        Next

        If testi.Count = 0 Then Return "DESCRIZIONE"
        Return String.Join(" ", testi).Trim()
    End Function

    ''' <summary>
    ''' Groups words into visual lines by vertical centre. Words are taken top to bottom; each joins
    ''' the first existing line whose running centre is within its tolerance, the larger of 4.5
    ''' points and 45% of its own height, or starts a new line. Example: a word 12 points tall gets
    ''' 5.4 points of tolerance, and joining a line at 700 holding two words with its centre at 702
    ''' moves the line to (700*2+702)/3, about 700.67.
    ''' </summary>
    Private Shared Function RaggruppaPerRiga(parole As List(Of UglyToad.PdfPig.Content.Word)) As List(Of RigaPdf)
        Dim righe As New List(Of RigaPdf)
        If parole Is Nothing OrElse parole.Count = 0 Then Return righe

        For Each parola In parole.OrderByDescending(Function(w) (w.BoundingBox.Top + w.BoundingBox.Bottom) / 2)
            Dim centroY = (parola.BoundingBox.Top + parola.BoundingBox.Bottom) / 2
            Dim altezza = Math.Abs(parola.BoundingBox.Top - parola.BoundingBox.Bottom)
            Dim tolleranza = Math.Max(4.5, altezza * 0.45)

            ' Lines are created top-down, so when two lie within tolerance the higher one wins.
            Dim riga = righe.FirstOrDefault(Function(r) Math.Abs(r.Y - centroY) <= tolleranza)
            If riga Is Nothing Then
                riga = New RigaPdf With {.Y = centroY}
                righe.Add(riga)
            Else
                riga.Y = (riga.Y * riga.Parole.Count + centroY) / (riga.Parole.Count + 1)
            End If
            riga.Parole.Add(parola)
        Next

        Return righe
    End Function

    ''' <summary>
    ''' Page furniture that can fall in the description window: page numbers, bank details, section
    ''' titles, the column header itself, account lines, summaries and some marker strings. Blank
    ''' text counts as ignorable.
    ''' </summary>
    Private Shared Function RigaDaIgnorare(testo As String) As Boolean
        If String.IsNullOrWhiteSpace(testo) Then Return True

        Dim testoUp = testo.Trim().ToUpperInvariant()
        If testoUp.StartsWith("PAGINA ") Then Return True
        If testoUp.Contains("COORDINATE BANCARIE") Then Return True
        If testoUp.Contains("DETTAGLIO MOVIMENTI") Then Return True
        If testoUp.Contains("DATA VALUTA") Then Return True
        If testoUp.StartsWith("IBAN ") Then Return True
        If testoUp.StartsWith("BIC ") Then Return True
        If testoUp.StartsWith("ESTRATTO AL") Then Return True
        If testoUp.StartsWith("DEL CONTO") Then Return True
        If testoUp.StartsWith("PRESSO ") Then Return True
        If testoUp.Contains("ISIDOC") Then Return True
        If testoUp.Contains("_ECKPDF_") Then Return True
        If testoUp.Contains("RIEPILOGO") Then Return True
        Return False
    End Function

    ''' <summary>
    ''' New list by left edge; OrderBy is stable, so words at the same x keep their input order.
    ''' </summary>
    Private Shared Function OrdinaParole(parole As IEnumerable(Of UglyToad.PdfPig.Content.Word)) As List(Of UglyToad.PdfPig.Content.Word)
        Return parole.OrderBy(Function(w) w.BoundingBox.Left).ToList()
    End Function

    ''' <summary>
    ''' Slash dates with one- or two-digit day and month and a two- or four-digit year, parsed with
    ''' the invariant culture; the parsed value is discarded.
    ''' </summary>
    Private Shared Function IsDataValida(valore As String) As Boolean
        If String.IsNullOrWhiteSpace(valore) Then Return False

        Dim formati As String() = {"dd/MM/yy", "dd/MM/yyyy", "d/M/yy", "d/M/yyyy"}
        Dim data As DateTime
        Return DateTime.TryParseExact(valore.Trim(), formati, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, data)
    End Function

    ''' <summary>
    ''' True only for two or more asterisks and nothing else, a marker that can appear in the
    ''' value-date column; a single asterisk is rejected.
    ''' </summary>
    Private Shared Function IsValutaSpeciale(valore As String) As Boolean
        If String.IsNullOrWhiteSpace(valore) Then Return False

        Dim testo = valore.Trim()
        If testo.Length < 2 Then Return False
        Return testo.All(Function(c) c = "*"c)
    End Function

    ''' <summary>
    ''' Parses an amount in European or English notation. Currency symbols, the codes EUR and USD
    ''' and all spaces are removed; with both separators present the last one is the decimal point,
    ''' a lone comma is the decimal point, and a lone dot stays a decimal point. Text with no
    ''' separator is rejected, so plain integers such as reference numbers never count as amounts.
    ''' Examples: 1.234,56 and 1,234.56 give 1234.56, 12,5 gives 12.5, -3.50 gives -3.5, 15 fails.
    ''' risultato is 0 whenever False is returned.
    ''' </summary>
    Private Shared Function TryParseNumeroDecimale(valore As String, ByRef risultato As Double) As Boolean
        risultato = 0
        If String.IsNullOrWhiteSpace(valore) Then Return False

        Dim testo = valore.Trim().Replace("€", "").Replace("$", "").Replace("£", "").Replace("EUR", "").Replace("USD", "").Replace(" ", "")
        If testo = "" Then Return False

        Dim posVirgola = testo.LastIndexOf(","c)
        Dim posPunto = testo.LastIndexOf("."c)

        If posVirgola >= 0 AndAlso posPunto >= 0 Then
            If posVirgola > posPunto Then
                testo = testo.Replace(".", "").Replace(",", ".")
            Else
                testo = testo.Replace(",", "")
            End If
        ElseIf posVirgola >= 0 Then
            testo = testo.Replace(",", ".")
        ElseIf posPunto < 0 Then
            Return False
        End If

        ' Only a leading sign and a decimal point are allowed, so leftover letters or a trailing
        ' minus make the parse fail.
        Return Double.TryParse(testo, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.InvariantCulture, risultato)
    End Function

    ''' <summary>
    ''' Trims, removes dots and colons and upper-cases, so "VAL." and "Data:" compare as VAL and
    ''' DATA; Nothing gives an empty string.
    ''' </summary>
    Private Shared Function NormalizzaHeader(testo As String) As String
        If testo Is Nothing Then Return ""
        Return testo.Trim().Replace(".", "").Replace(":", "").ToUpperInvariant()
    End Function

    ''' <summary>
    ''' Middle of the sorted values, the mean of the two middle ones for an even count, 0 for an
    ''' empty list. Example: 4, 1, 3, 2 sorts to 1, 2, 3, 4 and gives (2+3)/2 = 2.5.
    ''' </summary>
    Private Shared Function Mediana(valori As List(Of Double)) As Double
        If valori Is Nothing OrElse valori.Count = 0 Then Return 0

        Dim ordinati = valori.OrderBy(Function(x) x).ToList()
        Dim meta = ordinati.Count \ 2
        If ordinati.Count Mod 2 = 0 Then
            Return (ordinati(meta - 1) + ordinati(meta)) / 2
        End If
        Return ordinati(meta)
    End Function

    ''' <summary>
    ''' Turns a page spec into sorted, distinct 1-based page numbers; blank means every page.
    ''' Comma-separated items are single pages or ranges a-b, reversed ranges being swapped.
    ''' Example: " 3, 1-2, 2" on a five-page file gives 1, 2, 3, and "5-3" gives 3, 4, 5. Malformed
    ''' items throw ArgumentException and missing pages ArgumentOutOfRangeException.
    ''' </summary>
    Private Shared Function ConvertiPagine(valore As String, numeroPagine As Integer) As List(Of Integer)
        Dim insieme As New SortedSet(Of Integer)

        If String.IsNullOrWhiteSpace(valore) Then
            For numero = 1 To numeroPagine
                insieme.Add(numero)
            Next
            Return insieme.ToList()
        End If

        For Each parte In valore.Split(","c)
            Dim elemento = parte.Trim()
            If elemento <> "" Then
                ' Any dash makes the item a range, so "-1" splits into an empty start and fails as
                ' malformed, and "1-2-3" fails for having three parts.
                If elemento.Contains("-") Then
                    Dim estremi = elemento.Split("-"c)
                    If estremi.Length <> 2 Then
                        Throw New ArgumentException("Intervallo pagine non valido: " & elemento)
                    End If

                    Dim inizio As Integer
                    Dim fine As Integer
                    If Not Integer.TryParse(estremi(0).Trim(), inizio) OrElse Not Integer.TryParse(estremi(1).Trim(), fine) Then
                        Throw New ArgumentException("Intervallo pagine non valido: " & elemento)
                    End If

                    If inizio > fine Then
                        Dim temp = inizio
                        inizio = fine
                        fine = temp
                    End If

                    ' Checking both ends after the swap covers the whole contiguous range.
                    ValidaPagina(inizio, numeroPagine)
                    ValidaPagina(fine, numeroPagine)

                    For numero = inizio To fine
                        insieme.Add(numero)
                    Next
                Else
                    Dim numeroSingolo As Integer
                    If Not Integer.TryParse(elemento, numeroSingolo) Then
                        Throw New ArgumentException("Pagina non valida: " & elemento)
                    End If
                    ValidaPagina(numeroSingolo, numeroPagine)
                    insieme.Add(numeroSingolo)
                End If
            End If
        Next

        Return insieme.ToList()
    End Function

    Private Shared Sub ValidaPagina(pagina As Integer, totale As Integer)
        If pagina < 1 OrElse pagina > totale Then
            Throw New ArgumentOutOfRangeException("pagina", "La pagina " & pagina.ToString() & " non esiste. Il PDF contiene " & totale.ToString() & " pagine.")
        End If
    End Sub

    ''' <summary>
    ''' Converts the layout whose header lists DATA, VALUTA, DESCRIZIONE, ADDEBITI and ACCREDITI and
    ''' whose dates use dots. On each page it finds that header, takes the horizontal centres of the
    ''' description, debit and credit labels, and treats every later line whose first two words are
    ''' dotted dates as a movement; other lines extend the previous movement's description. The last
    ''' movement survives across pages, so a description wrapped onto the next page still attaches
    ''' to it. Results go to ScriviMovimentiBanca.
    ''' </summary>
    Public Shared Function ConvertiIntesa(
        ByVal filePdf As String,
        ByVal fileXls As String,
        Optional ByVal pagine As String = "",
        Optional ByVal bDareNegativo As Boolean = False
    ) As ConversionResult
        Dim importoDare As Double
        Dim importoAvere As Double
        Dim movimenti As New List(Of MovimentoBanca)

        Using documento = UglyToad.PdfPig.PdfDocument.Open(filePdf)
            Dim listaPagine = ConvertiPagine(pagine, documento.NumberOfPages)
            Dim ultimoMovimento As MovimentoBanca = Nothing

            For Each numeroPagina In listaPagine
                Dim paroleTotali = documento.GetPage(numeroPagina).GetWords().ToList()
                If paroleTotali.Count = 0 Then
                    Continue For
                End If

                Dim righe = RaggruppaPerRiga(paroleTotali) _
                    .OrderByDescending(Function(r) r.Y) _
                    .ToList()

                Dim indiceIntestazione As Integer = -1
                Dim xDescrizione As Double = 0
                Dim xAddebiti As Double = 0
                Dim xAccrediti As Double = 0

                ' Searched on every page; a page without the complete header contributes neither
                ' movements nor continuation text.
                For indiceRiga = 0 To righe.Count - 1
                    Dim paroleRiga = OrdinaParole(righe(indiceRiga).Parole)
                    Dim rigaUp = String.Join(" ", paroleRiga.Select(Function(w) w.Text)).ToUpperInvariant()
                    If rigaUp.Contains("DATA") AndAlso rigaUp.Contains("VALUTA") AndAlso rigaUp.Contains("DESCRIZIONE") AndAlso
                       rigaUp.Contains("ADDEBITI") AndAlso rigaUp.Contains("ACCREDITI") Then
                        indiceIntestazione = indiceRiga
                        For Each parola In paroleRiga
                            Dim centroX = (parola.BoundingBox.Left + parola.BoundingBox.Right) / 2
                            Dim testo = parola.Text.Trim().ToUpperInvariant()
                            If testo.Contains("DESCRIZIONE") Then
                                xDescrizione = centroX
                            ElseIf testo.Contains("ADDEBITI") Then
                                xAddebiti = centroX
                            ElseIf testo.Contains("ACCREDITI") Then
                                xAccrediti = centroX
                            End If
                        Next
                        Exit For
                    End If
                Next

                ' Midpoints between label centres bound the amount zones. Example: description at
                ' 200, debits at 420 and credits at 500 give a debit zone from 310 to 460 and a
                ' credit zone from 460 on.
                Dim xSplitDescrizione = (xDescrizione + xAddebiti) / 2
                Dim xSplitImporti = (xAddebiti + xAccrediti) / 2

                If indiceIntestazione >= 0 Then
                    For indiceRiga = indiceIntestazione + 1 To righe.Count - 1
                        Dim paroleRiga = OrdinaParole(righe(indiceRiga).Parole)
                        If paroleRiga.Count = 0 Then
                            Continue For
                        End If

                        Dim rigaMovimento As Boolean = False
                        If paroleRiga.Count >= 2 Then
                            ' Both leading words must be dotted dates with a four-digit year;
                            ' slash dates or a single date do not start a movement.
                            rigaMovimento = IsDataIntesa(paroleRiga(0).Text) AndAlso IsDataIntesa(paroleRiga(1).Text)
                        End If

                        If rigaMovimento Then
                            ' Description words are picked by left edge, from 15 points before the
                            ' description label's centre to 10 points before the debit label's
                            ' centre; dates are normalized to dd/MM/yyyy.
                            Dim movimento As New MovimentoBanca With {
                                .DataOperazione = FormattaDataBancaria(paroleRiga(0).Text.Trim()),
                                .DataValuta = FormattaDataBancaria(paroleRiga(1).Text.Trim()),
                                .Descrizione = EstraiTestoZona(paroleRiga, xDescrizione - 15, xAddebiti - 10)
                            }

                            ' Zones are tested by word centre, so a right-aligned number that
                            ' starts left of a split still lands where its centre is. Debits are
                            ' stored positive unless bDareNegativo is set; credits are always
                            ' positive.
                            If EstraiImportoZonaIntesa(paroleRiga, xSplitDescrizione, xSplitImporti, importoDare) Then
                                If bDareNegativo Then
                                    movimento.Dare = -Math.Abs(importoDare)
                                Else
                                    movimento.Dare = Math.Abs(importoDare)
                                End If
                            End If

                            If EstraiImportoZonaIntesa(paroleRiga, xSplitImporti, Double.MaxValue, importoAvere) Then
                                movimento.Avere = Math.Abs(importoAvere)
                            End If

                            movimenti.Add(movimento)
                            ultimoMovimento = movimento
                        ElseIf ultimoMovimento IsNot Nothing Then
                            Dim extra = EstraiTestoZona(paroleRiga, xDescrizione - 20, xAddebiti - 10)
                            If Not String.IsNullOrWhiteSpace(extra) AndAlso Not RigaDaIgnorareIntesa(extra) Then
                                If ultimoMovimento.Descrizione = "" Then
                                    ultimoMovimento.Descrizione = extra.Trim()
                                Else
                                    ultimoMovimento.Descrizione = ultimoMovimento.Descrizione & " " & extra.Trim()
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End Using

        Return ScriviMovimentiBanca(fileXls, movimenti, "INTESA SANPAOLO")
    End Function

    ''' <summary>
    ''' Converts a layout read by fixed column positions, defined on a 595-point page width (A4 in
    ''' PDF points) and scaled to the real page. Every line whose first word is a slash date is a
    ''' candidate movement; balance and total lines, and lines with no amount in either zone, are
    ''' dropped and also end continuation. Other lines add their description-zone text to the last
    ''' kept movement, across page boundaries too.
    ''' </summary>
    Public Shared Function ConvertiBancoPosta(
        ByVal filePdf As String,
        ByVal fileXls As String,
        Optional ByVal pagine As String = "",
        Optional ByVal bDareNegativo As Boolean = False
    ) As ConversionResult
        Dim movimenti As New List(Of MovimentoBanca)

        Using documento = UglyToad.PdfPig.PdfDocument.Open(filePdf)
            Dim listaPagine = ConvertiPagine(pagine, documento.NumberOfPages)
            Dim ultimoMovimento As MovimentoBanca = Nothing

            For Each numeroPagina In listaPagine
                Dim pagina = documento.GetPage(numeroPagina)
                Dim paroleTotali = pagina.GetWords().ToList()
                If paroleTotali.Count = 0 Then
                    Continue For
                End If

                Dim righe = RaggruppaPerRiga(paroleTotali) _
                    .OrderByDescending(Function(r) r.Y) _
                    .ToList()

                ' Example: a page 842 points wide gives a scale of about 1.415, so debits span
                ' about 205 to 347 and the description starts near 453.
                Dim scala = pagina.Width / 595
                Dim xDareDa = 145 * scala
                Dim xDareA = 245 * scala
                Dim xAvereDa = 250 * scala
                Dim xAvereA = 320 * scala
                Dim xDescrizione = 320 * scala

                ' There is no header search: every line is examined from the top of the page.
                For indiceRiga = 0 To righe.Count - 1
                    Dim paroleRiga = OrdinaParole(righe(indiceRiga).Parole)
                    If paroleRiga Is Nothing OrElse paroleRiga.Count = 0 Then
                        Continue For
                    End If

                    If IsDataBancoPosta(paroleRiga(0).Text.Trim()) Then
                        Dim movimento As New MovimentoBanca
                        movimento.DataOperazione = FormattaDataBancaria(paroleRiga(0).Text)
                        ' Without a second date the value date repeats the operation date.
                        If paroleRiga.Count > 1 AndAlso IsDataBancoPosta(paroleRiga(1).Text.Trim()) Then
                            movimento.DataValuta = FormattaDataBancaria(paroleRiga(1).Text)
                        Else
                            movimento.DataValuta = movimento.DataOperazione
                        End If
                        movimento.Descrizione = EstraiTestoBancoPosta(paroleRiga, xDescrizione)

                        ' Clearing ultimoMovimento keeps the text of lines below a balance or
                        ' total line from being appended to a real movement.
                        If RigaBancoPostaDaIgnorare(movimento.Descrizione) Then
                            ultimoMovimento = Nothing
                        Else
                            Dim importoDare As Double = 0
                            If EstraiImportoBancoPosta(paroleRiga, xDareDa, xDareA, importoDare) Then
                                If bDareNegativo Then
                                    movimento.Dare = -Math.Abs(importoDare)
                                Else
                                    movimento.Dare = Math.Abs(importoDare)
                                End If
                            End If

                            Dim importoAvere As Double = 0
                            If EstraiImportoBancoPosta(paroleRiga, xAvereDa, xAvereA, importoAvere) Then
                                movimento.Avere = Math.Abs(importoAvere)
                            End If

                            ' A dated line with no amount is not a movement; resetting
                            ' ultimoMovimento also drops the lines that follow it.
                            If movimento.Dare <> 0 OrElse movimento.Avere <> 0 Then
                                movimenti.Add(movimento)
                                ultimoMovimento = movimento
                            Else
                                ultimoMovimento = Nothing
                            End If
                        End If
                    ElseIf ultimoMovimento IsNot Nothing Then
                        Dim extra = EstraiTestoBancoPosta(paroleRiga, xDescrizione)
                        If Not String.IsNullOrWhiteSpace(extra) Then
                            If ultimoMovimento.Descrizione = "" Then
                                ultimoMovimento.Descrizione = extra.Trim()
                            Else
                                ultimoMovimento.Descrizione = ultimoMovimento.Descrizione.Trim() & " " & extra.Trim()
                            End If
                        End If
                    End If
                Next
            Next
        End Using

        Return ScriviMovimentiBanca(fileXls, movimenti, "BANCOPOSTA")
    End Function

    ''' <summary>
    ''' Joins, left to right, the words whose left edge is at or beyond the description start minus
    ''' 5 points; there is no right limit.
    ''' </summary>
    Private Shared Function EstraiTestoBancoPosta(parole As List(Of UglyToad.PdfPig.Content.Word), xDescrizione As Double) As String
        If parole Is Nothing OrElse parole.Count = 0 Then Return ""

        Dim testi As New List(Of String)
        For Each parola In OrdinaParole(parole)
            If parola.BoundingBox.Left >= xDescrizione - 5 Then
                Dim testo = parola.Text.Trim()
                If testo <> "" Then
                    testi.Add(testo)
                End If
            End If
        Next

        Return String.Join(" ", testi).Trim()
    End Function

    ''' <summary>
    ''' Finds an amount among words whose horizontal centre lies in [xDa, xA). The leftmost word
    ''' that parses alone wins; otherwise the zone's words are concatenated without spaces and tried
    ''' once more, rebuilding amounts split into pieces. Example: "12", a lone comma and "50" each
    ''' fail alone but join to 12,50, that is 12.5. valore is 0 when False is returned.
    ''' </summary>
    Private Shared Function EstraiImportoBancoPosta(parole As List(Of UglyToad.PdfPig.Content.Word), xDa As Double, xA As Double, ByRef valore As Double) As Boolean
        valore = 0
        If parole Is Nothing OrElse parole.Count = 0 Then Return False

        Dim paroleZona As New List(Of UglyToad.PdfPig.Content.Word)
        For Each parola In parole
            Dim centroX = (parola.BoundingBox.Left + parola.BoundingBox.Right) / 2
            If centroX >= xDa AndAlso centroX < xA Then
                paroleZona.Add(parola)
            End If
        Next

        If paroleZona.Count = 0 Then Return False

        paroleZona = paroleZona.OrderBy(Function(w) w.BoundingBox.Left).ToList()

        Dim numero As Double
        For Each parola In paroleZona
            If TryParseNumeroDecimale(parola.Text.Trim(), numero) Then
                valore = numero
                Return True
            End If
        Next

        Dim numeroUnito As Double
        If TryParseNumeroDecimale(String.Join("", paroleZona.Select(Function(w) w.Text.Trim())), numeroUnito) Then
            valore = numeroUnito
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Converts the layout whose header has DESCRIZIONE, a CAUS label, DARE and AVERE. Per page it
    ''' reads the description's left edge, the CAUS label's edges and the DARE and AVERE centres.
    ''' Lines starting left of the description with two slash dates become movements, lines starting
    ''' inside the description column extend the previous one, and a TOTALI or ULTIMO SALDO line
    ''' ends the conversion, skipping later pages. Descriptions are cleaned by
    ''' PulisciDescrizioneSmartCBI once all pages are read.
    ''' </summary>
    Public Shared Function ConvertiSmartCBI(
        ByVal filePdf As String,
        ByVal fileXls As String,
        Optional ByVal pagine As String = "",
        Optional ByVal bDareNegativo As Boolean = False
    ) As ConversionResult
        Dim movimenti As New List(Of MovimentoBanca)

        Using documento = UglyToad.PdfPig.PdfDocument.Open(filePdf)
            Dim listaPagine = ConvertiPagine(pagine, documento.NumberOfPages)
            Dim ultimoMovimento As MovimentoBanca = Nothing
            ' Set at the totals line and tested at the top of the page loop, so the outer loop
            ' stops too after the inner Exit For.
            Dim uscitaDaiSpesedelConto As Boolean = False

            For Each numeroPagina In listaPagine
                If uscitaDaiSpesedelConto Then
                    Exit For
                End If

                Dim pagina = documento.GetPage(numeroPagina)
                Dim paroleTotali = pagina.GetWords().ToList()
                If paroleTotali.Count = 0 Then
                    Continue For
                End If

                Dim righe = RaggruppaPerRiga(paroleTotali) _
                    .OrderByDescending(Function(r) r.Y) _
                    .ToList()

                Dim indiceIntestazione As Integer = -1
                Dim xDescrizioneInit As Double = 0
                Dim xCausaleInit As Double = 0
                Dim xFineCausale As Double = 0
                Dim xDare As Double = 0
                Dim xAvere As Double = 0

                ' The header is searched on every page, so a page that lacks it adds nothing.
                For indiceRiga = 0 To righe.Count - 1
                    Dim paroleRiga = OrdinaParole(righe(indiceRiga).Parole)
                    Dim rigaUp = String.Join(" ", paroleRiga.Select(Function(w) w.Text)).ToUpperInvariant()
                    If rigaUp.Contains("DESCRIZIONE") AndAlso rigaUp.Contains("CAUS") AndAlso rigaUp.Contains("DARE") AndAlso
                       rigaUp.Contains("AVERE") Then
                        indiceIntestazione = indiceRiga
                        For Each parola In paroleRiga
                            Dim centroX = (parola.BoundingBox.Left + parola.BoundingBox.Right) / 2
                            Dim testoHeader = NormalizzaHeader(parola.Text)
                            If testoHeader.StartsWith("DESCRIZIONE") Then
                                xDescrizioneInit = parola.BoundingBox.Left
                            ElseIf testoHeader.StartsWith("CAUS") Then
                                xCausaleInit = parola.BoundingBox.Left
                                xFineCausale = parola.BoundingBox.Right
                            ElseIf testoHeader = "DARE" Then
                                xDare = centroX
                            ElseIf testoHeader = "AVERE" Then
                                xAvere = centroX
                            End If
                        Next
                        Exit For
                    End If
                Next

                ' Zero means the label was not found, so a page missing any needed label is
                ' skipped entirely.
                If indiceIntestazione < 0 OrElse xDescrizioneInit = 0 OrElse xCausaleInit = 0 OrElse xDare = 0 OrElse xAvere = 0 Then
                    Continue For
                End If

                ' The description zone starts 5 points left of its label, debits start 3 points
                ' right of the CAUS label's right edge, and the midpoint of the DARE and AVERE
                ' centres splits debit from credit; DARE at 400 and AVERE at 470 split at 435.
                Dim xMinimoDescrizione = xDescrizioneInit - 5
                Dim xMaxDescrizione = xFineCausale + 3
                Dim xSplitImporti = (xDare + xAvere) / 2

                For indiceRiga = indiceIntestazione + 1 To righe.Count - 1
                    Dim paroleRiga = OrdinaParole(righe(indiceRiga).Parole)
                    If paroleRiga.Count = 0 Then
                        Continue For
                    End If

                    ' Requiring the first word left of the description zone keeps dates printed
                    ' inside descriptions from starting a movement.
                    If paroleRiga.Count >= 2 AndAlso paroleRiga(0).BoundingBox.Left < xMinimoDescrizione AndAlso
                       IsDataBancoPosta(paroleRiga(0).Text) AndAlso IsDataBancoPosta(paroleRiga(1).Text) Then
                        Dim movimento As New MovimentoBanca With {
                            .DataOperazione = FormattaDataBancaria(paroleRiga(0).Text),
                            .DataValuta = FormattaDataBancaria(paroleRiga(1).Text),
                            .Descrizione = EstraiTestoSmartCBI(paroleRiga, xDescrizioneInit, xCausaleInit)
                        }

                        Dim importoDare As Double = 0
                        Dim importoAvere As Double = 0

                        ' Amounts are read by word centre with digit fragments joined, as in the
                        ' dotted-date converter: debit from past the CAUS column up to the split,
                        ' credit from the split on.
                        If EstraiImportoZonaIntesa(paroleRiga, xMaxDescrizione, xSplitImporti, importoDare) Then
                            If bDareNegativo Then
                                movimento.Dare = -Math.Abs(importoDare)
                            Else
                                movimento.Dare = Math.Abs(importoDare)
                            End If
                        End If

                        If EstraiImportoZonaIntesa(paroleRiga, xSplitImporti, Double.MaxValue, importoAvere) Then
                            movimento.Avere = Math.Abs(importoAvere)
                        End If

                        If movimento.Dare <> 0 OrElse movimento.Avere <> 0 Then
                            movimenti.Add(movimento)
                            ultimoMovimento = movimento
                        Else
                            ultimoMovimento = Nothing
                        End If
                    Else
                        ' Lines starting left of the description zone that are not movements are
                        ' checked only for end markers; others are ignored without resetting
                        ' ultimoMovimento.
                        If paroleRiga(0).BoundingBox.Left < xMinimoDescrizione Then
                            Dim rigaUp = String.Join(" ", paroleRiga.Select(Function(w) w.Text)).ToUpperInvariant()
                            If rigaUp.Contains("TOTALI") OrElse rigaUp.StartsWith("ULTIMO SALDO") Then
                                ultimoMovimento = Nothing
                                uscitaDaiSpesedelConto = True
                                Exit For
                            End If
                        ElseIf ultimoMovimento IsNot Nothing Then
                            Dim extra = EstraiTestoSmartCBI(paroleRiga, xDescrizioneInit, xCausaleInit)
                            If Not String.IsNullOrWhiteSpace(extra) Then
                                ultimoMovimento.Descrizione = If(ultimoMovimento.Descrizione = "", extra, ultimoMovimento.Descrizione & " " & extra)
                            End If
                        End If
                    End If
                Next
            Next
        End Using

        ' Cleaning runs after all lines are joined, so a marker broken across two lines is still
        ' removed as one string.
        For Each movimento In movimenti
            movimento.Descrizione = PulisciDescrizioneSmartCBI(movimento.Descrizione)
        Next

        Return ScriviMovimentiBanca(fileXls, movimenti, "SMART CBI")
    End Function

    ''' <summary>
    ''' True when page 1's words, joined with single spaces and upper-cased, contain D. CONT., D.
    ''' VAL., CAUS., DARE and AVERE, so labels split into separate words still match. A blank path,
    ''' a missing file or a PDF without pages gives False.
    ''' </summary>
    Public Shared Function IsSmartCBI(filePdf As String) As Boolean
        If String.IsNullOrWhiteSpace(filePdf) OrElse Not IO.File.Exists(filePdf) Then
            Return False
        End If

        Using documento = UglyToad.PdfPig.PdfDocument.Open(filePdf)
            If documento.NumberOfPages = 0 Then
                Return False
            End If

            Dim header = String.Join(" ", documento.GetPage(1).GetWords().Select(Function(w) w.Text)).ToUpperInvariant()
            Return header.Contains("D. CONT.") AndAlso header.Contains("D. VAL.") AndAlso
                header.Contains("CAUS.") AndAlso header.Contains("DARE") AndAlso header.Contains("AVERE")
        End Using
    End Function

    ''' <summary>
    ''' The margins are 5 points before the description label and 3 points before the CAUS label,
    ''' both applied to left edges.
    ''' </summary>
    Private Shared Function EstraiTestoSmartCBI(parole As List(Of UglyToad.PdfPig.Content.Word), xDescrizione As Double, xCausale As Double) As String
        ' Descrizione e Causale sono adiacenti: unisco tutto il testo
        ' tra l'inizio della descrizione e l'inizio della causale
        Return EstraiTestoZona(parole, xDescrizione - 5, xCausale - 3)
    End Function

    ''' <summary>
    ''' Each === becomes a space, FIL. OP. with an optional four-digit number is removed, dots
    ''' standing alone are dropped and whitespace runs collapse. Example: "PAGAMENTO === FIL. OP.
    ''' 1234 . RATA" becomes "PAGAMENTO RATA".
    ''' </summary>
    Private Shared Function PulisciDescrizioneSmartCBI(descrizione As String) As String
        If String.IsNullOrWhiteSpace(descrizione) Then Return ""

        Dim risultato = descrizione.Replace("===", " ")
        risultato = Regex.Replace(risultato, "\bFIL\.\s*OP\.(\s*\d{4}\b)?", " ")
        risultato = Regex.Replace(risultato, "(^|\s)\.(?=\s|$)", " ")
        risultato = Regex.Replace(risultato, "\s+", " ").Trim()

        Return risultato
    End Function

    ''' <summary>
    ''' Dotted dates with a four-digit year only, so an amount with one dot is never taken for a
    ''' date.
    ''' </summary>
    Private Shared Function IsDataIntesa(testo As String) As Boolean
        If String.IsNullOrWhiteSpace(testo) Then Return False

        Dim data As DateTime
        Return DateTime.TryParseExact(testo.Trim(), {"dd.MM.yyyy", "d.M.yyyy"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, data)
    End Function

    ''' <summary>
    ''' Same slash formats as IsDataValida; two- and four-digit years both pass.
    ''' </summary>
    Private Shared Function IsDataBancoPosta(testo As String) As Boolean
        If String.IsNullOrWhiteSpace(testo) Then Return False

        Dim data As DateTime
        Return DateTime.TryParseExact(testo.Trim(), {"dd/MM/yy", "d/M/yy", "dd/MM/yyyy", "d/M/yyyy"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, data)
    End Function

    ''' <summary>
    ''' Joins trimmed words whose left edge lies in [xDa, xA), left to right: inclusive at the
    ''' start, exclusive at the end.
    ''' </summary>
    Private Shared Function EstraiTestoZona(parole As List(Of UglyToad.PdfPig.Content.Word), xDa As Double, xA As Double) As String
        If parole Is Nothing Then Return ""

        Dim testi As New List(Of String)
        For Each parola In OrdinaParole(parole)
            If parola.BoundingBox.Left >= xDa AndAlso parola.BoundingBox.Left < xA Then
                Dim testo = parola.Text.Trim()
                If testo <> "" Then
                    testi.Add(testo)
                End If
            End If
        Next

        Return String.Join(" ", testi).Trim()
    End Function

    Private Shared Function EstraiImportoZona(parole As List(Of UglyToad.PdfPig.Content.Word), xDa As Double, xA As Double, ByRef valore As Double) As Boolean
        valore = 0
        If parole Is Nothing Then Return False

        Dim testi As New List(Of String)
        For Each parola In OrdinaParole(parole)
            If parola.BoundingBox.Left >= xDa AndAlso parola.BoundingBox.Left < xA Then
                testi.Add(parola.Text.Trim())
            End If
        Next

        If testi.Count = 0 Then Return False

        Dim numero As Double
        For Each testo In testi
            If TryParseNumeroDecimale(testo, numero) Then
                valore = numero
                Return True
            End If
        Next

        Dim numeroUnito As Double
        If TryParseNumeroDecimale(String.Join("", testi).Replace(" ", ""), numeroUnito) Then
            valore = numeroUnito
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Continuation text that must not be appended: page numbers, totals, closing balance and the
    ''' asterisk footnote; blank counts as ignorable.
    ''' </summary>
    Private Shared Function RigaDaIgnorareIntesa(testo As String) As Boolean
        If String.IsNullOrWhiteSpace(testo) Then Return True

        Dim testoUp = testo.Trim().ToUpperInvariant()
        If testoUp.StartsWith("PAGINA ") Then Return True
        If testoUp.StartsWith("TOTALI") Then Return True
        If testoUp.StartsWith("SALDO FINALE") Then Return True
        If testoUp.Contains("L'ASTERISCO IDENTIFICA") Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Opening and closing balances and the totals of outgoing and incoming amounts; here blank
    ''' text is not ignorable, so a dated line with no description is still kept if it has an
    ''' amount.
    ''' </summary>
    Private Shared Function RigaBancoPostaDaIgnorare(descrizione As String) As Boolean
        If String.IsNullOrWhiteSpace(descrizione) Then Return False

        Dim testoUp = descrizione.Trim().ToUpperInvariant()
        Return testoUp.StartsWith("SALDO INIZIALE") OrElse testoUp.StartsWith("SALDO FINALE") OrElse
            testoUp.StartsWith("TOTALE USCITE") OrElse testoUp.StartsWith("TOTALE ENTRATE")
    End Function

    ''' <summary>
    ''' Writes movements to a new .xls with columns DATA, VALUTA, DARE, AVERE, DESCRIZIONE, one row
    ''' each in the order collected. A zero amount leaves its cell empty but styled, so a movement
    ''' shows only its debit or credit. Dates are written as text, not as spreadsheet dates. The
    ''' file is created or overwritten, and RigheEsportate is the movement count.
    ''' </summary>
    Private Shared Function ScriviMovimentiBanca(fileXls As String, movimenti As List(Of MovimentoBanca), nomeBanca As String) As ConversionResult
        Dim workbook As New NPOI.HSSF.UserModel.HSSFWorkbook()
        Dim foglio = workbook.CreateSheet("PDF")

        Dim stileHeader = workbook.CreateCellStyle()
        Dim fontHeader = workbook.CreateFont()
        fontHeader.IsBold = True
        stileHeader.SetFont(fontHeader)

        Dim stileNumero = workbook.CreateCellStyle()
        stileNumero.Alignment = NPOI.SS.UserModel.HorizontalAlignment.Right
        stileNumero.DataFormat = workbook.CreateDataFormat().GetFormat("#,##0.00")

        Dim intestazioni As String() = {"DATA", "VALUTA", "DARE", "AVERE", "DESCRIZIONE"}
        Dim rigaHeader = foglio.CreateRow(0)
        For indiceColonna = 0 To intestazioni.Length - 1
            Dim cella = rigaHeader.CreateCell(indiceColonna)
            cella.SetCellValue(intestazioni(indiceColonna))
            cella.CellStyle = stileHeader
        Next

        Dim indiceRiga As Integer = 1
        For Each movimento In movimenti
            Dim riga = foglio.CreateRow(indiceRiga)
            riga.CreateCell(0).SetCellValue(movimento.DataOperazione)
            riga.CreateCell(1).SetCellValue(movimento.DataValuta)

            Dim cellaDare = riga.CreateCell(2)
            If movimento.Dare <> 0 Then
                cellaDare.SetCellValue(movimento.Dare)
            End If
            cellaDare.CellStyle = stileNumero

            Dim cellaAvere = riga.CreateCell(3)
            If movimento.Avere <> 0 Then
                cellaAvere.SetCellValue(movimento.Avere)
            End If
            cellaAvere.CellStyle = stileNumero

            riga.CreateCell(4).SetCellValue(movimento.Descrizione)
            indiceRiga += 1
        Next

        ' Widths in 1/256 of a character: 15 for dates, 18 for amounts and 100 for the
        ' description; the top row is frozen.
        foglio.SetColumnWidth(0, 3840)
        foglio.SetColumnWidth(1, 3840)
        foglio.SetColumnWidth(2, 4608)
        foglio.SetColumnWidth(3, 4608)
        foglio.SetColumnWidth(4, 25600)
        foglio.CreateFreezePane(0, 1)

        Using stream As New IO.FileStream(fileXls, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None)
            workbook.Write(stream)
        End Using
        workbook.Close()

        Return New ConversionResult With {
            .FileXls = IO.Path.GetFullPath(fileXls),
            .PagineElaborate = 0,
            .RigheEsportate = movimenti.Count
        }
    End Function

    ''' <summary>
    ''' Rewrites any accepted slash or dotted date as dd/MM/yyyy with the invariant culture, so
    ''' every layout yields the same text; unparseable input comes back trimmed but unchanged.
    ''' </summary>
    Private Shared Function FormattaDataBancaria(valore As String) As String
        If String.IsNullOrWhiteSpace(valore) Then Return ""

        Dim data As DateTime
        Dim formati As String() = {"dd/MM/yy", "dd/MM/yyyy", "d/M/yy", "d/M/yyyy", "dd.MM.yyyy", "d.M.yyyy", "dd.MM.yy", "d.M.yy"}
        If DateTime.TryParseExact(valore.Trim(), formati, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, data) Then
            Return data.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        End If
        Return valore.Trim()
    End Function

    ''' <summary>
    ''' Reads an amount from words whose horizontal centre lies in [xDa, xA). From each word only
    ''' digits, commas, dots and signs are kept, and the fragments are concatenated left to right.
    ''' If a comma is present, dots are dropped as thousands separators and commas become the
    ''' decimal point; without one the text is parsed as is. Example: "EUR" and "1.234,56" give ""
    ''' and "1.234,56", so 1234.56.
    ''' </summary>
    Private Shared Function EstraiImportoZonaIntesa(parole As List(Of UglyToad.PdfPig.Content.Word), xDa As Double, xA As Double, ByRef valore As Double) As Boolean
        valore = 0
        If parole Is Nothing OrElse parole.Count = 0 Then Return False

        Dim frammenti As New List(Of String)
        For Each parola In OrdinaParole(parole)
            Dim centroX = (parola.BoundingBox.Left + parola.BoundingBox.Right) / 2
            If centroX >= xDa AndAlso centroX < xA Then
                Dim testo = parola.Text.Trim()
                If testo <> "" Then
                    Dim cifre = New String(testo.Where(Function(c) Char.IsDigit(c) OrElse c = ","c OrElse c = "."c OrElse c = "-"c OrElse c = "+"c).ToArray())
                    If cifre <> "" Then
                        frammenti.Add(cifre)
                    End If
                End If
            End If
        Next

        If frammenti.Count = 0 Then Return False

        Dim testoImporto = String.Join("", frammenti)
        If testoImporto = "" Then Return False

        Dim posVirgola = testoImporto.LastIndexOf(","c)
        If posVirgola >= 0 Then
            testoImporto = testoImporto.Replace(".", "")
            testoImporto = testoImporto.Replace(",", ".")
        End If

        Return Double.TryParse(testoImporto, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.InvariantCulture, valore)
    End Function

    ''' <summary>
    ''' One visual line; Y is the running mean of its words' vertical centres, updated as words join
    ''' in RaggruppaPerRiga.
    ''' </summary>
    Private Class RigaPdf
        Public Property Y As Double
        Public ReadOnly Property Parole As New List(Of UglyToad.PdfPig.Content.Word)
    End Class

    ''' <summary>
    ''' Column layout from a header: NumeroColonne is 4 or 5, IndiceDescrizione is the last index,
    ''' amounts sit at indexes 2 up to IndiceDescrizione - 1 in Importi order, and XDescrizione
    ''' anchors the description window.
    ''' </summary>
    Private Class StrutturaTabella
        Public Property NumeroColonne As Integer
        Public Property IndiceDescrizione As Integer
        Public Property XData As Double
        Public Property XValuta As Double
        Public Property XDescrizione As Double
        Public ReadOnly Property Importi As New List(Of ColonnaImporto)
    End Class

    ''' <summary>
    ''' One amount column; XRight is where its numbers are expected to end, used for nearest-anchor
    ''' matching.
    ''' </summary>
    Private Class ColonnaImporto
        Public Property Nome As String = ""
        Public Property XHeader As Double
        Public Property XRight As Double
    End Class

    ''' <summary>
    ''' One movement for the five-column output: dates are formatted text, and Dare and Avere use 0
    ''' for no amount, with Dare negative when requested.
    ''' </summary>
    Private Class MovimentoBanca
        Public Property DataOperazione As String = ""
        Public Property DataValuta As String = ""
        Public Property Dare As Double = 0
        Public Property Avere As Double = 0
        Public Property Descrizione As String = ""
    End Class

End Class
