' Lets the user pick a bank statement PDF, converts it to an .xls workbook beside it, and opens
' that workbook in the system's default application. Main reads the bank kind and a sign flag from
' the command line. An automatic SmartCBI check on the PDF can override the bank. Main then
' dispatches to one PdfToXlsConverter method per bank, and the returned ConversionResult supplies
' the path to open. Any exception along the way is shown in an error message box.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports System.Security.Cryptography.X509Certificates
Imports UglyToad.PdfPig
Imports UglyToad.PdfPig.Content
Imports System.Windows.Forms
Imports System.Linq


''' <summary>
''' Outcome of one conversion; FileXls starts as an empty string, so it is not Nothing by default.
''' </summary>
Public Class ConversionResult
    Public Property FileXls As String = ""
    Public Property PagineElaborate As Integer
    Public Property RigheEsportate As Integer
End Class

Module Program
    <STAThread>
    Public Sub Main()
        ' Leggo gli argomenti della linea di comando
        Dim args() As String = Environment.GetCommandLineArgs()
        Dim sNomeFile As String
        Dim pagine As String
        Dim DarePositivoaNegativo As Boolean = False
        Dim tipoEstratto As TipoEstrattoConto = TipoEstrattoConto.IntesaSanpaolo

        ' Element 0 is the executable path, so the arguments are read only when at least two
        ' follow it; otherwise the defaults stand: Intesa Sanpaolo and no sign inversion.
        If args.Length > 2 Then
            sNomeFile = args(1)
            Dim sBanca As String = args(2)
            ' The sign flag is taken from the first argument's text rather than from a separate
            ' switch.
            If sNomeFile.Contains("DARENEGATIVO") Then
                DarePositivoaNegativo = True
            End If
            ' The checks run in sequence and a later match overwrites an earlier one, e.g. a bank
            ' argument containing both "BCC" and "CBI" ends as SmartCbi.
            If sBanca.Contains("BCC") Then
                tipoEstratto = TipoEstrattoConto.BccRoma
            End If
            If sBanca.Contains("BANCOPOSTA") Then
                tipoEstratto = TipoEstrattoConto.BancoPosta
            End If
            If sBanca.Contains("INTESA") Then
                tipoEstratto = TipoEstrattoConto.IntesaSanpaolo
            End If
            If sBanca.Contains("CBI") Then
                tipoEstratto = TipoEstrattoConto.SmartCbi
            End If
        End If

        Try
            ' Evita il crash se chiamata senza parametri
            Dim pdfPath As String = SelezionaPdf()

            If String.IsNullOrWhiteSpace(pdfPath) Then
                Return
            End If

            ' --- individua automaticamente la tipologia banca se possibile ---
            If PdfToXlsConverter.IsSmartCBI(pdfPath) Then
                tipoEstratto = Program.TipoEstrattoConto.SmartCbi
            End If

            pagine = ""
            ' The workbook is written next to the PDF with the same base name, e.g.
            ' C:\docs\estratto.pdf becomes C:\docs\estratto.xls.
            Dim xlsPath = IO.Path.ChangeExtension(pdfPath, ".xls")
            Dim risultato As ConversionResult = Nothing

            Select Case tipoEstratto
                Case Program.TipoEstrattoConto.BccRoma
                    risultato = PdfToXlsConverter.ConvertiBCC(pdfPath, xlsPath, pagine, DarePositivoaNegativo)
                Case Program.TipoEstrattoConto.BancoPosta
                    risultato = PdfToXlsConverter.ConvertiBancoPosta(pdfPath, xlsPath, pagine, DarePositivoaNegativo)
                Case Program.TipoEstrattoConto.IntesaSanpaolo
                    risultato = PdfToXlsConverter.ConvertiIntesa(pdfPath, xlsPath, pagine, DarePositivoaNegativo)
                Case Program.TipoEstrattoConto.SmartCbi
                    risultato = PdfToXlsConverter.ConvertiSmartCBI(pdfPath, xlsPath, pagine, DarePositivoaNegativo)
            End Select
            ' --- Apri il file XLS nell'applicazione grafica predefinita ---
            ' On Unix xdg-open gets it: Mono's shell-execute does not hand a document on to it.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' Backslashes become slashes and the path is quoted so that a path with spaces
                ' reaches xdg-open as one argument.
                System.Diagnostics.Process.Start("xdg-open", """" & risultato.FileXls.Replace("\", "/") & """")
            Else
                ' UseShellExecute makes Windows open the .xls with its associated application
                ' instead of trying to run it as a program.
                System.Diagnostics.Process.Start(New ProcessStartInfo With {
                    .FileName = risultato.FileXls,
                    .UseShellExecute = True
                })
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The OpenFileDialog relies on the single-threaded apartment that Main is marked with.
    ''' </summary>
    Private Function SelezionaPdf() As String
        Using ofd As New OpenFileDialog With {
        .Title = "Seleziona il file PDF da convertire",
        .Filter = "File PDF (*.pdf)|*.pdf"
    }
            If ofd.ShowDialog() = DialogResult.OK Then
                Return ofd.FileName
            Else
                Return ""
            End If
        End Using
    End Function
    ''' <summary>
    ''' Values start at 1, so the enum's default value 0 matches no member.
    ''' </summary>
    Public Enum TipoEstrattoConto
        BccRoma = 1
        IntesaSanpaolo = 2
        BancoPosta = 3
        SmartCbi = 4
    End Enum
End Module
