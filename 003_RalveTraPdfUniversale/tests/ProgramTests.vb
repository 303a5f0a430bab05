Imports System.IO
Imports NPOI.HSSF.UserModel
Imports UglyToad.PdfPig.Core
Imports UglyToad.PdfPig.Fonts.Standard14Fonts
Imports UglyToad.PdfPig.Writer
Imports Xunit

''' <summary>
''' Runs Program.Main in-process with command-line arguments and checks its return value as the exit
''' code, along with the .xls it writes.
''' </summary>
Public Class ProgramTests
    Private ReadOnly cartella As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "crf_" & Guid.NewGuid().ToString("N"))).FullName

    ' Each line, top to bottom, holds "X=text" pieces split by "|", written at one height.
    Private Function ScriviPdf(nome As String, ParamArray righe As String()) As String
        Dim builder As New PdfDocumentBuilder()
        Dim pagina = builder.AddPage(595, 842)
        Dim font = builder.AddStandard14Font(Standard14Font.Helvetica)
        Dim y As Double = 800
        For Each riga In righe
            For Each parola In riga.Split("|"c)
                Dim pezzi = parola.Split({"="c}, 2)
                pagina.AddText(pezzi(1), 6, New PdfPoint(CDbl(pezzi(0)), y), font)
            Next
            y -= 14
        Next
        Dim percorso = Path.Combine(cartella, nome)
        File.WriteAllBytes(percorso, builder.Build())
        Return percorso
    End Function

    ''' <summary>
    ''' The movements total 10,00 in Dare and 5,50 in Avere; the Totale line carries totaleDare, so
    ''' "10,00" makes the totals agree and "12,00" makes the totals check fail with exit code 4.
    ''' </summary>
    Private Function Estratto(totaleDare As String) As String
        Return ScriviPdf("estratto.pdf",
            "30=Elenco Movimenti Rendicontazioni Conto Corrente",
            "30=D.Contabile|70=D.Valuta|130=Dare|180=Avere|230=Descrizione|505=Causale",
            "30=02/01/2024|70=03/01/2024|130=10,00|212=EUR|230=BONIFICO A FAVORE|505=48",
            "230=ROSSI MARIO",
            "30=05/01/2024|70=05/01/2024|180=5,50|212=EUR|230=VERSAMENTO|505=26",
            "30=Totale Dare " & totaleDare & " Totale Avere 5,50")
    End Function

    <Fact>
    Public Sub ConvertWritesTheSevenColumnSheet()
        Dim xls = Path.Combine(cartella, "out.xls")
        ' Exit code 0 on success; the sheet has seven columns, with Descrizione as the seventh
        ' (index 6).
        Assert.Equal(0, Program.Main({"convert", Estratto("10,00"), xls}))
        Using stream = File.OpenRead(xls)
            Dim foglio = New HSSFWorkbook(stream).GetSheetAt(0)
            Assert.Equal("Descrizione", foglio.GetRow(0).GetCell(6).StringCellValue)
            Dim debito = foglio.GetRow(1)
            ' Dates are stored as date cells, not as text.
            Assert.Equal(New Date(2024, 1, 2), debito.GetCell(0).DateCellValue.Value)
            Assert.Equal(New Date(2024, 1, 3), debito.GetCell(1).DateCellValue.Value)
            Assert.Equal(10.0, debito.GetCell(2).NumericCellValue)
            ' The empty side of a movement has no cell at all, so GetCell returns Nothing rather
            ' than an empty string.
            Assert.Null(debito.GetCell(3))
            Assert.Equal("48", debito.GetCell(5).StringCellValue)
            Assert.Equal("BONIFICO A FAVORE ROSSI MARIO", debito.GetCell(6).StringCellValue)
            Dim credito = foglio.GetRow(2)
            Assert.Null(credito.GetCell(2))
            Assert.Equal(5.5, credito.GetCell(3).NumericCellValue)
            Assert.Equal("VERSAMENTO", credito.GetCell(6).StringCellValue)
            ' Only the header and the two movements are written: the title and Totale lines yield
            ' no row.
            Assert.Null(foglio.GetRow(3))
        End Using
    End Sub

    <Fact>
    Public Sub CheckAcceptsATextPdf()
        Assert.Equal(0, Program.Main({"check", Estratto("10,00")}))
    End Sub

    <Fact>
    Public Sub ExitCodesTellWhatWentWrong()
        Dim xls = Path.Combine(cartella, "out.xls")
        ' A single short line of text gives exit code 2 for both convert and check.
        Dim scarno = ScriviPdf("scarno.pdf", "30=Pagina scansionata")
        Assert.Equal(2, Program.Main({"convert", scarno, xls}))
        Assert.Equal(2, Program.Main({"check", scarno}))
        Dim altro = ScriviPdf("altro.pdf",
            "30=Estratto conto ordinario della banca con movimenti del periodo indicato",
            "30=02/01/2024|70=03/01/2024|130=10,00|212=EUR|230=BONIFICO A FAVORE DI TERZI")
        ' A text PDF without the expected layout gives exit code 3.
        Assert.Equal(3, Program.Main({"convert", altro, xls}))
        Assert.Equal(4, Program.Main({"convert", Estratto("12,00"), xls}))
        ' The folder is new for this test, so the missing file shows that none of the failed runs
        ' wrote the output.
        Assert.False(File.Exists(xls))
        ' Exit code 1 covers argument errors: an .xlsx target, a missing output path and an
        ' unknown command.
        Assert.Equal(1, Program.Main({"convert", Estratto("10,00"), Path.Combine(cartella, "out.xlsx")}))
        Assert.Equal(1, Program.Main({"convert", Estratto("10,00")}))
        Assert.Equal(1, Program.Main({"verifica", Estratto("10,00")}))
    End Sub
End Class
