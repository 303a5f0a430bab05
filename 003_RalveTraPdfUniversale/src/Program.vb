' Converts a text-based PDF bank statement into a seven-column .xls workbook of movements. Main
' dispatches the command, and Converti chains the steps: EstraiMovimenti reads the PDF words into
' visual lines with PdfPig, checks the layout marker, recognises movements by fixed horizontal
' column ranges and verifies their sums against the printed totals. ScriviXls then writes the
' result with NPOI. Each failure is raised as a specific exception type or message prefix, which
' Main maps to an exit code.
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports UglyToad.PdfPig
Imports UglyToad.PdfPig.Content

Module Program
    ''' <summary>
    ''' Parses Italian amounts (dot thousands, comma decimals) and dd/MM/yyyy dates, and formats
    ''' amounts in the balance-check error message.
    ''' </summary>
    Private ReadOnly ItCulture As CultureInfo = CultureInfo.GetCultureInfo("it-IT")

    ''' <summary>
    ''' One extracted word: its text, the left edge of its bounding box (X) and the bottom edge (Y).
    ''' </summary>
    Private Class Parola
        Public Property Testo As String = ""
        Public Property X As Double
        Public Property Y As Double
    End Class

    ''' <summary>
    ''' A visual line of words sharing roughly the same baseline on one page; Y is fixed by the
    ''' first word that created the line.
    ''' </summary>
    Private Class RigaPdf
        Public Property Pagina As Integer
        Public Property Y As Double
        Public ReadOnly Property Parole As New List(Of Parola)

        ''' <summary>
        ''' Joins the words whose X falls in the half-open range [xMin, xMax), sorted left to right.
        ''' For example, words at X 230 "BONIFICO" and 300 "SEPA" give "BONIFICO SEPA" for
        ''' Testo(225, 390), while a word at X 390 is excluded.
        ''' </summary>
        Public Function Testo(Optional xMin As Double = Double.NegativeInfinity, Optional xMax As Double = Double.PositiveInfinity) As String
            Return String.Join(" ", Parole.Where(Function(x) x.X >= xMin AndAlso x.X < xMax).OrderBy(Function(x) x.X).Select(Function(x) x.Testo)).Trim()
        End Function
    End Class

    Public Class Movimento
        Public Property DataContabile As Date
        Public Property DataValuta As Date
        Public Property Dare As Decimal
        Public Property Avere As Decimal
        Public Property Divisa As String = "EUR"
        Public Property Causale As String = ""
        Public Property Descrizione As String = ""
    End Class

    ''' <summary>
    ''' Returns all lines of all pages in reading order: pages in sequence, lines top to bottom
    ''' within each page.
    ''' </summary>
    Private Function LeggiRighePdf(percorso As String) As List(Of RigaPdf)
        If Not File.Exists(percorso) Then Throw New FileNotFoundException("File PDF non trovato.", percorso)
        Dim righe As New List(Of RigaPdf)
        Using doc = PdfDocument.Open(percorso)
            If doc.NumberOfPages = 0 Then Throw New InvalidDataException("PDF privo di pagine.")
            For numeroPagina = 1 To doc.NumberOfPages
                Dim parole = doc.GetPage(numeroPagina).GetWords().ToList()
                ' Every page must have at least 15 words and 80 characters in total. The "PDF NON
                ' TESTUALE" message prefix is what Main matches to return exit code 2, so it must
                ' not change.
                If parole.Count < 15 OrElse parole.Sum(Function(x) x.Text.Length) < 80 Then Throw New InvalidDataException("PDF NON TESTUALE - Conversione non possibile. Pagina " & numeroPagina.ToString() & " senza testo sufficiente (scansione/immagine o testo non estraibile).")
                Dim righePagina As New List(Of RigaPdf)
                For Each parolaPdf In parole
                    Dim yParola = parolaPdf.BoundingBox.Bottom
                    ' A word joins the first existing line whose Y is within 2.5 units. For
                    ' example, a line created at 700.0 takes a word at 701.8, but a word at 702.6
                    ' starts a new line.
                    Dim riga = righePagina.FirstOrDefault(Function(x) Math.Abs(x.Y - yParola) < 2.5)
                    If riga Is Nothing Then
                        riga = New RigaPdf() With {.Pagina = numeroPagina, .Y = yParola}
                        righePagina.Add(riga)
                    End If
                    riga.Parole.Add(New Parola() With {.X = parolaPdf.BoundingBox.Left, .Y = yParola, .Testo = parolaPdf.Text})
                Next
                ' PDF coordinates grow upward, so sorting by descending Y gives top-to-bottom
                ' order.
                righe.AddRange(righePagina.OrderByDescending(Function(x) x.Y))
            Next
        End Using
        Return righe
    End Function

    Private Function NumeroItaliano(valore As String) As Decimal
        Dim risultato As Decimal
        ' Strips the euro sign and spaces before parsing, so "1.234,56 €" becomes 1234.56.
        ' NumberStyles.Number also accepts a leading minus sign.
        If Not Decimal.TryParse(valore.Trim().Replace("€", "").Replace(" ", ""), NumberStyles.Number, ItCulture, risultato) Then Throw New FormatException("Importo non valido: " & valore)
        Return risultato
    End Function

    Private Function DataItaliana(valore As String) As Date
        Dim risultato As Date
        ' Only the exact two-digit day/month form is accepted: "1/2/2024" fails, "01/02/2024"
        ' parses.
        If Not Date.TryParseExact(valore.Trim(), "dd/MM/yyyy", ItCulture, DateTimeStyles.None, risultato) Then Throw New FormatException("Data bancaria non valida: " & valore)
        Return risultato
    End Function

    Private Function NormalizzaDescrizione(valore As String) As String
        Return Regex.Replace(valore, "\s+", " ").Trim()
    End Function

    ''' <summary>Riconosce il layout dichiarato dai campioni CRF allegati: niente di inventato per tracciati diversi.</summary>
    Private Function RiconosciCRF(righe As List(Of RigaPdf)) As List(Of Movimento)
        ' Holds the movement that later description lines are appended to; lines before the first
        ' movement are ignored.
        Dim movimenti As New List(Of Movimento)()
        Dim correnteMovimento As Movimento = Nothing
        Dim regexRapporto As New Regex("\b\d{5}-\d{5}-\d{12}\b", RegexOptions.CultureInvariant)
        Dim regexData As New Regex("^\d{2}/\d{2}/\d{4}$", RegexOptions.CultureInvariant)
        ' Accepts "1.234,56", "1234,56" and "-12,00", the last being rejected afterwards by the
        ' positivity check.
        Dim regexImporto As New Regex("^-?\d{1,3}(?:\.\d{3})*,\d{2}$|^-?\d+,\d{2}$")

        For Each riga In righe
            ' A movement line has a booking date left of X 65 and a value date at or right of 65,
            ' both within X 30 to 110.
            Dim [date] = riga.Parole.Where(Function(x) x.X >= 30 AndAlso x.X < 110 AndAlso regexData.IsMatch(x.Testo)).OrderBy(Function(x) x.X).ToList()
            If ([date].Count >= 2 AndAlso [date](0).X < 65 AndAlso [date](1).X >= 65) Then
                Dim importi = riga.Parole.Where(Function(x) x.X >= 125 AndAlso x.X < 205 AndAlso regexImporto.IsMatch(x.Testo)).ToList()
                Dim flusso = riga.Parole.Any(Function(x) x.X >= 190 AndAlso x.X < 225 AndAlso x.Testo.Equals("EUR", StringComparison.OrdinalIgnoreCase))
                ' Exactly one amount in X 125 to 205 and an EUR marker in X 190 to 225 are
                ' required. Otherwise the conversion aborts and shows the first 100 characters of
                ' the line.
                If importi.Count <> 1 OrElse Not flusso Then Throw New InvalidDataException("Movimento non riconoscibile a pagina " & riga.Pagina & ": " & riga.Testo().Substring(0, Math.Min(100, riga.Testo().Length)))
                Dim importo = NumeroItaliano(importi(0).Testo)
                If importo <= 0 Then Throw New InvalidDataException("Importo bancario non positivo.")
                ' The amount's column is decided by its X position: at 180 it is credited to
                ' Avere, at 150 it is charged to Dare. Since the amount is positive, exactly one
                ' of the two fields is non-zero.
                Dim avereBanca = importi(0).X >= 177
                Dim descrizioneIniziale = riga.Testo(225, 390)
                ' Only the first word found in X 500 to 545 becomes the causale; with none, it
                ' stays empty.
                Dim causale = riga.Parole.Where(Function(x) x.X >= 500 AndAlso x.X < 545).OrderBy(Function(x) x.X).Select(Function(x) x.Testo).ToList()
                correnteMovimento = New Movimento() With {.DataContabile = DataItaliana([date](0).Testo), .DataValuta = DataItaliana([date](1).Testo), .Dare = If(avereBanca, 0D, importo), .Avere = If(avereBanca, importo, 0D), .Causale = If(causale.Count > 0, causale(0), ""), .Descrizione = descrizioneIniziale}
                movimenti.Add(correnteMovimento)
            ElseIf correnteMovimento IsNot Nothing Then
                Dim descrizione = riga.Testo(225, 390)
                Dim testoRiga = riga.Testo()
                ' Continuation text in X 225 to 390 is appended to the current movement, except on
                ' page headers, column titles, balance and total lines, and page footers.
                ' Whitespace is then collapsed.
                If descrizione.Length > 0 AndAlso Not testoRiga.StartsWith("Saldo contabile", StringComparison.OrdinalIgnoreCase) AndAlso Not testoRiga.StartsWith("Totale Dare", StringComparison.OrdinalIgnoreCase) AndAlso Not testoRiga.StartsWith("D.Contabil", StringComparison.OrdinalIgnoreCase) AndAlso Not testoRiga.StartsWith("Page ", StringComparison.OrdinalIgnoreCase) AndAlso Not testoRiga.Contains("Descrizione Info Rapporto") AndAlso Not descrizione.StartsWith("Descrizione", StringComparison.OrdinalIgnoreCase) AndAlso Not descrizione.StartsWith("Info Movimento", StringComparison.OrdinalIgnoreCase) AndAlso Not testoRiga.Contains("Elenco Movimenti Rendicontazioni") Then correnteMovimento.Descrizione = NormalizzaDescrizione(correnteMovimento.Descrizione & " " & descrizione)
            End If
        Next
        Return movimenti
    End Function

    Private Sub ControllaQuadratura(righe As List(Of RigaPdf), movimenti As List(Of Movimento))
        ' Joins the whole document so that the totals can be found even when they are split over
        ' adjacent lines.
        Dim corpo = String.Join(" ", righe.Select(Function(x) x.Testo()))
        If Not corpo.Contains("Totale Dare") OrElse Not corpo.Contains("Totale Avere") Then Throw New InvalidDataException("Totali bancari Dare/Avere assenti: impossibile verificare la quadratura.")
        ' The Dare total must be followed directly by the Avere total in reading order, each as an
        ' unsigned Italian amount.
        Dim match = Regex.Match(corpo, "Totale Dare\s+(?<dare>[\d.]+,\d{2})\s+Totale Avere\s+(?<avere>[\d.]+,\d{2})", RegexOptions.IgnoreCase)
        If Not match.Success Then Throw New InvalidDataException("Totali del PDF non leggibili: conversione annullata.")
        Dim dare = NumeroItaliano(match.Groups("dare").Value)
        Dim avere = NumeroItaliano(match.Groups("avere").Value)
        ' Exact decimal comparison: a one-cent difference between the extracted sums and the
        ' printed totals aborts the conversion with both pairs of values.
        If movimenti.Sum(Function(x) x.Dare) <> dare OrElse movimenti.Sum(Function(x) x.Avere) <> avere Then Throw New InvalidDataException("Quadratura non riuscita." & Environment.NewLine & "Dare PDF: " & dare.ToString("N2", ItCulture) & "; estratto: " & movimenti.Sum(Function(x) x.Dare).ToString("N2", ItCulture) & Environment.NewLine & "Avere PDF: " & avere.ToString("N2", ItCulture) & "; estratto: " & movimenti.Sum(Function(x) x.Avere).ToString("N2", ItCulture))
    End Sub

    Private Function EstraiMovimenti(percorso As String) As List(Of Movimento)
        Dim righe = LeggiRighePdf(percorso)
        ' The layout marker is searched only in the first 100 lines. A NotSupportedException here
        ' becomes exit code 3 in Main.
        If Not String.Join(" ", righe.Take(100).Select(Function(x) x.Testo())).Contains("Elenco Movimenti Rendicontazioni Conto Corrente") Then Throw New NotSupportedException("Formato PDF testuale non riconosciuto. Il riconoscitore incluso supporta il tracciato CRF allegato; non vengono inventati movimenti per altri layout.")
        Dim movimenti = RiconosciCRF(righe)
        If movimenti.Count = 0 Then Throw New InvalidDataException("Nessun movimento individuato.")
        ' Runs after recognition, because it compares the recognised movements against the totals
        ' printed on the same lines.
        ControllaQuadratura(righe, movimenti)
        Return movimenti
    End Function

    Private Sub ScriviXls(percorso As String, movimenti As List(Of Movimento))
        ' HSSFWorkbook produces the binary .xls format that Converti requires for the destination.
        Dim wb = New HSSFWorkbook()
        Dim ws = wb.CreateSheet("Movimenti")
        Dim intestazioni = {"Data contabile", "Data valuta", "Dare", "Avere", "Divisa", "Causale ABI", "Descrizione"}
        Dim riga = ws.CreateRow(0)
        Dim stileTitolo = wb.CreateCellStyle()
        Dim font = wb.CreateFont()
        font.IsBold = True
        stileTitolo.SetFont(font)
        Dim stileData = wb.CreateCellStyle()
        stileData.DataFormat = wb.CreateDataFormat().GetFormat("dd/MM/yyyy")
        Dim stileImporto = wb.CreateCellStyle()
        stileImporto.DataFormat = wb.CreateDataFormat().GetFormat("#,##0.00")
        For colonna = 0 To intestazioni.Length - 1
            Dim cella = riga.CreateCell(colonna)
            cella.SetCellValue(intestazioni(colonna))
            cella.CellStyle = stileTitolo
        Next
        For indice = 0 To movimenti.Count - 1
            Dim m = movimenti(indice)
            Dim rigaExcel = ws.CreateRow(indice + 1)
            rigaExcel.CreateCell(0).SetCellValue(m.DataContabile)
            rigaExcel.GetCell(0).CellStyle = stileData
            rigaExcel.CreateCell(1).SetCellValue(m.DataValuta)
            rigaExcel.GetCell(1).CellStyle = stileData
            ' Zero amounts leave the cell absent rather than writing 0, so each row shows only its
            ' Dare or its Avere.
            If m.Dare <> 0 Then
                rigaExcel.CreateCell(2).SetCellValue(CDbl(m.Dare))
                rigaExcel.GetCell(2).CellStyle = stileImporto
            End If
            If m.Avere <> 0 Then
                rigaExcel.CreateCell(3).SetCellValue(CDbl(m.Avere))
                rigaExcel.GetCell(3).CellStyle = stileImporto
            End If
            rigaExcel.CreateCell(4).SetCellValue(m.Divisa)
            rigaExcel.CreateCell(5).SetCellValue(m.Causale)
            rigaExcel.CreateCell(6).SetCellValue(m.Descrizione)
        Next
        For i = 0 To 6
            ' NPOI widths are in 1/256 of a character: 12000 for Descrizione, 4500 for the two
            ' date columns, 3600 for the rest.
            ws.SetColumnWidth(i, If(i = 6, 12000, If(i < 2, 4500, 3600)))
        Next
        ' Freezes the header row so it stays visible while scrolling.
        ws.CreateFreezePane(0, 1)
        Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(percorso)))
        ' The workbook is written to a side file first, so an existing destination is replaced
        ' only after a complete write.
        Dim temp = percorso & ".tmp"
        Try
            Using stream As New FileStream(temp, FileMode.Create, FileAccess.Write)
                wb.Write(stream)
            End Using
            If File.Exists(percorso) Then
                Dim backup = percorso & ".bak"
                If File.Exists(backup) Then File.Delete(backup)
                ' File.Replace swaps in the new file and keeps the old one as .bak, which is
                ' deleted afterwards; any earlier .bak is removed first so it is not carried over.
                File.Replace(temp, percorso, backup)
                If File.Exists(backup) Then File.Delete(backup)
            Else
                File.Move(temp, percorso)
            End If
        Finally
            ' Removes the leftover temporary file if writing, replacing or moving failed.
            If File.Exists(temp) Then File.Delete(temp)
        End Try
    End Sub

    Public Function Converti(sorgentePdf As String, destinazioneXls As String) As Integer
        ' Rejects a wrong extension before any PDF work is done; the ArgumentException becomes
        ' exit code 1.
        If Not Path.GetExtension(destinazioneXls).Equals(".xls", StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("Destinazione non valida: occorre un vero file .xls.")
        Dim movimenti = EstraiMovimenti(sorgentePdf)
        ScriviXls(destinazioneXls, movimenti)
        Return movimenti.Count
    End Function

    Private Sub StampaGuida()
        Console.WriteLine("RalveTra - PDF testuale -> XLS universale a 7 colonne")
        Console.WriteLine("Uso: PdfToXlsUniversale.exe convert ""estratto.pdf"" ""movimenti.xls""")
        Console.WriteLine("      PdfToXlsUniversale.exe check ""estratto.pdf""")
        Console.WriteLine("Codici uscita: 0 OK; 2 PDF non testuale; 3 layout non supportato; 4 dati/quadratura errati; 1 altro errore.")
    End Sub

    ''' <summary>
    ''' Returns the process exit code: 0 success, 1 usage or other error, 2 non-text PDF, 3
    ''' unsupported layout, 4 data or balance error.
    ''' </summary>
    Public Function Main(args As String()) As Integer
        Console.OutputEncoding = Text.Encoding.UTF8
        If args.Length < 2 Then
            StampaGuida()
            Return 1
        End If
        Try
            Select Case args(0).Trim().ToLowerInvariant()
                Case "check"
                    ' "check" only extracts the lines, so exit 0 means every page passed the text
                    ' threshold; the layout is not validated.
                    Dim righe = LeggiRighePdf(args(1))
                    Console.WriteLine("PDF TESTUALE: " & righe.Count & " righe estraibili.")
                    Return 0
                Case "convert"
                    ' "convert" needs exactly a source and a destination after the command.
                    If args.Length <> 3 Then
                        StampaGuida()
                        Return 1
                    End If
                    Dim n = Converti(args(1), args(2))
                    Console.WriteLine("OK: " & n & " movimenti esportati in " & args(2))
                    Return 0
                Case Else
                    StampaGuida()
                    Return 1
            End Select
        Catch ex As InvalidDataException When ex.Message.StartsWith("PDF NON TESTUALE", StringComparison.OrdinalIgnoreCase)
            Console.Error.WriteLine(ex.Message)
            Return 2
        Catch ex As NotSupportedException
            Console.Error.WriteLine(ex.Message)
            Return 3
        Catch ex As InvalidDataException
            Console.Error.WriteLine(ex.Message)
            Return 4
        Catch ex As Exception
            Console.Error.WriteLine(ex.GetType().Name & ": " & ex.Message)
            Return 1
        End Try
    End Function
End Module
