Imports UC_FLEXGRID
Imports Xunit

''' <summary>
''' Tests DataGridViewColumnDecimalSorter and DataGridViewColumnDateSorter through
''' DataGridView.Sort; each takes the column index first, then the separator or the direction.
''' </summary>
Public Class SorterTests
    ' Fills a one-column grid, sorts it with the comparer as a caller does and returns the column
    ' top to bottom.
    Private Shared Function Ordina(comparer As IComparer, ParamArray valori As String()) As String()
        ' With AllowUserToAddRows off, the blank new-row line stays out of the sort and out of the
        ' result.
        Using griglia As New DataGridView With {.AllowUserToAddRows = False, .ColumnCount = 1}
            For Each valore In valori
                griglia.Rows.Add(valore)
            Next
            griglia.Sort(comparer)
            Return griglia.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub DecimalSorterReadsEitherSeparator()
        ' With "," as the decimal separator, "." groups thousands, so "1.234,5" is 1234.5 and
        ' sorts after 12.5 and 3; with "." the roles swap, and "-2.5" comes first.
        Assert.Equal({"3", "12,5", "1.234,5"}, Ordina(New DataGridViewColumnDecimalSorter(0, ",", True), "1.234,5", "3", "12,5"))
        Assert.Equal({"1.234,5", "12,5", "3"}, Ordina(New DataGridViewColumnDecimalSorter(0, ",", False), "12,5", "3", "1.234,5"))
        Assert.Equal({"-2.5", "3", "12.5", "1,234.5"}, Ordina(New DataGridViewColumnDecimalSorter(0, ".", True), "1,234.5", "3", "-2.5", "12.5"))
        Assert.Equal({"1,234.5", "12.5", "3"}, Ordina(New DataGridViewColumnDecimalSorter(0, ".", False), "3", "1,234.5", "12.5"))
    End Sub

    <Fact>
    Public Sub DateSorterPutsEmptyAndInvalidDatesLast()
        ' "31/02/2024" is not a real date, so it ranks with the empty value; both stay last in
        ' either direction, in no fixed order, hence the OrderBy before comparing.
        Dim righe = {"15/03/2024", "", "01/12/2023", "31/02/2024", "02/01/2024"}
        Dim crescente = Ordina(New DataGridViewColumnDateSorter(0, True, "dd/MM/yyyy"), righe)
        Assert.Equal({"01/12/2023", "02/01/2024", "15/03/2024"}, crescente.Take(3))
        Assert.Equal({"", "31/02/2024"}, crescente.Skip(3).OrderBy(Function(s) s))
        Dim decrescente = Ordina(New DataGridViewColumnDateSorter(0, False, "dd/MM/yyyy"), righe)
        Assert.Equal({"15/03/2024", "02/01/2024", "01/12/2023"}, decrescente.Take(3))
        Assert.Equal({"", "31/02/2024"}, decrescente.Skip(3).OrderBy(Function(s) s))
    End Sub

    <Fact>
    Public Sub DateSorterReadsMonthFirstFormat()
        ' The format is given as "MM/DD/YYYY" and is still read month first: "12/01/2023" is 1
        ' December 2023 and comes first, while "15/03/2024", with month 15, is invalid and comes
        ' last.
        Assert.Equal({"12/01/2023", "01/02/2024", "03/15/2024", "15/03/2024"},
                     Ordina(New DataGridViewColumnDateSorter(0, True, "MM/DD/YYYY"), "03/15/2024", "15/03/2024", "12/01/2023", "01/02/2024"))
    End Sub
End Class
