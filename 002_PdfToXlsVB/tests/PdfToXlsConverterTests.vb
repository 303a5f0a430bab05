Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports PdfToXlsVB
Imports UglyToad.PdfPig.Core
Imports UglyToad.PdfPig.Fonts.Standard14Fonts
Imports UglyToad.PdfPig.Writer
Imports Xunit

''' <summary>
''' Each test writes a small PDF with PdfPig, runs one PdfToXlsConverter entry point on it and reads
''' the first sheet of the resulting .xls back with NPOI, so the asserted arrays are the sheet's
''' rows as text.
''' </summary>
Public Class PdfToXlsConverterTests
    ''' <summary>
    ''' A new, uniquely named temp folder for each instance; xUnit builds a fresh instance for every
    ''' test, so tests never share files.
    ''' </summary>
    Private ReadOnly cartella As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "pdfxls_" & Guid.NewGuid().ToString("N"))).FullName

    ' Each line, top to bottom, holds "X=text" pieces split by "|"; a line "---" starts a new page.
    Private Function ScriviPdf(ParamArray righe As String()) As String
        Dim builder As New PdfDocumentBuilder()
        Dim font = builder.AddStandard14Font(Standard14Font.Helvetica)
        ' Pages are 595 by 842 points, the A4 size; every page starts its lines at y = 800 and
        ' each line goes 14 points lower.
        Dim pagina = builder.AddPage(595, 842)
        Dim y As Double = 800
        For Each riga In righe
            If riga = "---" Then
                pagina = builder.AddPage(595, 842)
                y = 800
                Continue For
            End If
            For Each parola In riga.Split("|"c)
                ' Splitting into at most two parts lets the text itself contain "=", as in the
                ' "BONIFICO === FIL. OP." line of the SmartCBI test.
                Dim pezzi = parola.Split({"="c}, 2)
                ' The number before "=" is the x where the text starts; the tests place each
                ' amount under the header that should own it, e.g. "185=10,00" lies right of DARE
                ' at 170 and left of AVERE at 240.
                pagina.AddText(pezzi(1), 8, New PdfPoint(CDbl(pezzi(0)), y), font)
            Next
            y -= 14
        Next
        ' A GUID name lets one test build several PDFs, as the SmartCBI test does, without
        ' overwriting any of them.
        Dim percorso = Path.Combine(cartella, Guid.NewGuid().ToString("N") & ".pdf")
        File.WriteAllBytes(percorso, builder.Build())
        Return percorso
    End Function

    ' Converts as Main does, with the .xls beside the PDF, and returns the sheet's cells as text.
    Private Function Converti(convertitore As Func(Of String, String, String, Boolean, ConversionResult), pdf As String, Optional pagine As String = "", Optional dareNegativo As Boolean = False) As List(Of String())
        ' The delegate takes the converter's four arguments in order; an empty page string asks
        ' for every page, as the BCC tests show against "2".
        Dim risultato = convertitore(pdf, Path.ChangeExtension(pdf, ".xls"), pagine, dareNegativo)
        Dim righe As New List(Of String())
        Using stream = File.OpenRead(risultato.FileXls)
            Dim foglio = New HSSFWorkbook(stream).GetSheetAt(0)
            ' LastRowNum is the index of the last row, so the loop is inclusive; LastCellNum is
            ' one past the last cell, so each array is as wide as the row's furthest cell and gaps
            ' read as "".
            For indice = 0 To foglio.LastRowNum
                Dim riga = foglio.GetRow(indice)
                righe.Add(Enumerable.Range(0, riga.LastCellNum).Select(Function(c) Testo(riga.GetCell(c))).ToArray())
            Next
        End Using
        Return righe
    End Function

    Private Shared Function Testo(cella As ICell) As String
        If cella Is Nothing Then Return ""
        ' Numbers are formatted with the invariant culture, which is why "1.250,00" in the PDF is
        ' asserted as "1250" and "1,50" as "1.5".
        If cella.CellType = CellType.Numeric Then Return cella.NumericCellValue.ToString(Globalization.CultureInfo.InvariantCulture)
        Return cella.StringCellValue
    End Function

    ''' <summary>
    ''' Two pages, each with its own header row; the title line above the first header and the
    ''' description-only lines between movements test what is kept and how descriptions are joined.
    ''' </summary>
    Private Function EstrattoBCC() As String
        Return ScriviPdf(
            "40=ESTRATTO CONTO BCC",
            "40=DATA|100=VALUTA|170=DARE|240=AVERE|300=DESCRIZIONE OPERAZIONI",
            "40=02/01/2024|100=03/01/2024|185=10,00|300=PAGAMENTO UTENZE LUCE",
            "300=COMMISSIONI BONIFICO",
            "40=05/01/2024|100=05/01/2024|185=1,50|300=SEPA",
            "40=08/01/2024|100=08/01/2024|248=1.250,00|300=STIPENDIO GENNAIO",
            "300=DITTA ROSSI",
            "40=09/01/2024|100=09/01/2024|185=2,00",
            "---",
            "40=DATA|100=VALUTA|170=DARE|240=AVERE|300=DESCRIZIONE OPERAZIONI",
            "40=01/02/2024|100=01/02/2024|185=7,25|300=CANONE MENSILE")
    End Function

    <Fact>
    Public Sub ConvertiBCCReadsTheDebitCreditTable()
        Dim righe = Converti(AddressOf PdfToXlsConverter.ConvertiBCC, EstrattoBCC())
        Assert.Equal({"DATA", "VALUTA", "DARE", "AVERE", "DESCRIZIONE OPERAZIONI"}, righe(0))
        Assert.Equal({"02/01/2024", "03/01/2024", "10", "", "PAGAMENTO UTENZE LUCE"}, righe(1))
        ' Here the description-only line "COMMISSIONI BONIFICO" is expected on the following
        ' movement, while on the next assert "DITTA ROSSI" is expected on the preceding one, whose
        ' following movement has no description.
        Assert.Equal({"05/01/2024", "05/01/2024", "1.5", "", "COMMISSIONI BONIFICO SEPA"}, righe(2))
        Assert.Equal({"08/01/2024", "08/01/2024", "", "1250", "STIPENDIO GENNAIO DITTA ROSSI"}, righe(3))
        Assert.Equal({"09/01/2024", "09/01/2024", "2", "", ""}, righe(4))
        Assert.Equal({"01/02/2024", "01/02/2024", "7.25", "", "CANONE MENSILE"}, righe(5))
        ' Six rows: a single header although both pages print one, no title row, and five
        ' movements.
        Assert.Equal(6, righe.Count)
    End Sub

    <Fact>
    Public Sub ConvertiBCCNegatesDebitsAndSelectsPages()
        Dim pdf = EstrattoBCC()
        ' With dareNegativo set, the first movement's DARE of 10,00 reads back as -10.
        Assert.Equal("-10", Converti(AddressOf PdfToXlsConverter.ConvertiBCC, pdf, "", True)(1)(2))
        Dim pagina2 = Converti(AddressOf PdfToXlsConverter.ConvertiBCC, pdf, "2")
        ' Only page 2 is read: its header and its one movement.
        Assert.Equal(2, pagina2.Count)
        Assert.Equal("CANONE MENSILE", pagina2(1)(4))
        ' The PDF has two pages, so asking for page 3 throws; the call leaves out dareNegativo,
        ' which therefore has a default.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() PdfToXlsConverter.ConvertiBCC(pdf, Path.ChangeExtension(pdf, ".xls"), "3"))
    End Sub

    <Fact>
    Public Sub ConvertiBCCKeepsTheSignOfASingleAmountColumn()
        Dim pdf = ScriviPdf(
            "40=DATA|100=VALUTA|170=IMPORTO|300=DESCRIZIONE",
            "40=02/01/2024|100=02/01/2024|185=-10,00|300=PRELEVAMENTO ATM",
            "40=03/01/2024|100=03/01/2024|185=250,00|300=VERSAMENTO")
        ' With a single IMPORTO column and dareNegativo set, signs stay as printed: -10,00 stays
        ' -10 and 250,00 stays positive, and the header keeps its four names.
        Dim righe = Converti(AddressOf PdfToXlsConverter.ConvertiBCC, pdf, "", True)
        Assert.Equal({"DATA", "VALUTA", "IMPORTO", "DESCRIZIONE"}, righe(0))
        Assert.Equal({"02/01/2024", "02/01/2024", "-10", "PRELEVAMENTO ATM"}, righe(1))
        Assert.Equal({"03/01/2024", "03/01/2024", "250", "VERSAMENTO"}, righe(2))
    End Sub

    <Fact>
    Public Sub ConvertiIntesaReadsDebitsCreditsAndContinuations()
        ' This layout writes dates with dots and puts ADDEBITI and ACCREDITI after DESCRIZIONE;
        ' the expected sheet uses slashes, names them DARE and AVERE, moves DESCRIZIONE last and
        ' drops the TOTALI line.
        Dim pdf = ScriviPdf(
            "40=DATA|100=VALUTA|150=DESCRIZIONE|400=ADDEBITI|480=ACCREDITI",
            "40=02.01.2024|100=03.01.2024|170=BONIFICO A FAVORE|412=10,00",
            "170=DI MARIO ROSSI",
            "40=05.01.2024|100=05.01.2024|170=STIPENDIO|485=1.250,00",
            "170=TOTALI|412=10,00|485=1.250,00")
        Dim righe = Converti(AddressOf PdfToXlsConverter.ConvertiIntesa, pdf, "", True)
        Assert.Equal({"DATA", "VALUTA", "DARE", "AVERE", "DESCRIZIONE"}, righe(0))
        Assert.Equal({"02/01/2024", "03/01/2024", "-10", "", "BONIFICO A FAVORE DI MARIO ROSSI"}, righe(1))
        Assert.Equal({"05/01/2024", "05/01/2024", "", "1250", "STIPENDIO"}, righe(2))
        Assert.Equal(3, righe.Count)
    End Sub

    <Fact>
    Public Sub ConvertiBancoPostaUsesTheFixedColumns()
        ' This layout has no header line; amounts at x 180 are expected as debits and at 270 as
        ' credits, and two-digit years come back as 2024. The SALDO lines, the movement without an
        ' amount and the text line after it leave no row.
        Dim pdf = ScriviPdf(
            "30=01/01/24|80=01/01/24|270=500,00|320=SALDO INIZIALE",
            "30=02/01/24|80=03/01/24|180=20,00|320=PAGAMENTO POSTAGIRO",
            "320=A FAVORE DI BIANCHI",
            "30=04/01/24|80=04/01/24|320=OPERAZIONE SENZA IMPORTO",
            "320=TESTO DA SCARTARE",
            "30=05/01/24|80=06/01/24|270=80,00|320=ACCREDITO",
            "30=31/01/24|80=31/01/24|270=560,00|320=SALDO FINALE")
        Dim righe = Converti(AddressOf PdfToXlsConverter.ConvertiBancoPosta, pdf)
        Assert.Equal({"02/01/2024", "03/01/2024", "20", "", "PAGAMENTO POSTAGIRO A FAVORE DI BIANCHI"}, righe(1))
        Assert.Equal({"05/01/2024", "06/01/2024", "", "80", "ACCREDITO"}, righe(2))
        ' Three rows: row 0, which is not asserted, and the two movements.
        Assert.Equal(3, righe.Count)
    End Sub

    <Fact>
    Public Sub SmartCBIIsRecognisedAndConverted()
        ' The description's "=== FIL. OP. 0123 ." tail is expected to be cut, the CAUS. column
        ' gets no place in the sheet, and the movement after TOTALI is left out.
        Dim pdf = ScriviPdf(
            "30=D. CONT.|80=D. VAL.|130=DESCRIZIONE|330=CAUS.|400=DARE|470=AVERE",
            "30=02/01/2024|80=03/01/2024|130=BONIFICO === FIL. OP. 0123 .|330=48|400=10,00",
            "130=ROSSI MARIO",
            "30=05/01/2024|80=05/01/2024|130=VERSAMENTO|330=26|470=300,00",
            "30=TOTALI|400=10,00|470=300,00",
            "30=06/01/2024|80=06/01/2024|130=DOPO I TOTALI|400=1,00")
        Assert.True(PdfToXlsConverter.IsSmartCBI(pdf))
        ' The BCC statement must not be taken for SmartCBI, so the check has to tell the two
        ' layouts apart.
        Assert.False(PdfToXlsConverter.IsSmartCBI(EstrattoBCC()))
        Dim righe = Converti(AddressOf PdfToXlsConverter.ConvertiSmartCBI, pdf)
        Assert.Equal({"02/01/2024", "03/01/2024", "10", "", "BONIFICO ROSSI MARIO"}, righe(1))
        Assert.Equal({"05/01/2024", "05/01/2024", "", "300", "VERSAMENTO"}, righe(2))
        Assert.Equal(3, righe.Count)
    End Sub

    <Fact>
    Public Sub MainEndsQuietlyWhenTheDialogIsCancelled()
        ' Runs the built program under mono with two arguments, so the test needs mono, xdotool
        ' and a display; the title searched next must match the program's file dialog.
        Dim avvio As New ProcessStartInfo("mono", """" & Path.Combine(AppContext.BaseDirectory, "PdfToXlsVB.exe") & """ ESTRATTO_DARENEGATIVO BCC") With {.UseShellExecute = False}
        Using programma = Process.Start(avvio)
            Try
                ' search --sync blocks until a window with that title exists; its output lists one
                ' window id per line, and the first is used.
                Dim dialogo = Xdotool("search --sync --name ""Seleziona il file PDF da convertire""").Split(ChrW(10))(0)
                ' Escape again until the dialog, once ready for keys, takes it.
                Dim tentativi = 0
                ' Each pass waits up to one second for the exit, so the loop gives up after about
                ' 30 seconds.
                While Not programma.WaitForExit(1000) AndAlso tentativi < 30
                    Xdotool("windowactivate --sync " & dialogo & " key Escape")
                    tentativi += 1
                End While
                Assert.True(programma.HasExited)
                ' Cancelling the dialog must end the program with exit code 0.
                Assert.Equal(0, programma.ExitCode)
            Finally
                ' A program that never exited is killed, so a failed run leaves no process behind.
                If Not programma.HasExited Then programma.Kill()
            End Try
        End Using
    End Sub

    Private Shared Function Xdotool(argomenti As String) As String
        ' timeout caps each xdotool call at 30 seconds, so a --sync search that never finds the
        ' window cannot hang the test.
        Using processo = Process.Start(New ProcessStartInfo("timeout", "30 xdotool " & argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Reading all the output before WaitForExit keeps a full output pipe from blocking the
            ' child; Trim drops the trailing newline.
            Dim uscita = processo.StandardOutput.ReadToEnd()
            processo.WaitForExit()
            Return uscita.Trim()
        End Using
    End Function
End Class
