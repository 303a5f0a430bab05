Imports UC_FLEXGRID

' Fills a grid with an amount and a date column, sorts it with each sorter and prints the rows.
Module Example
    Sub Main()
        Using griglia As New DataGridView With {.AllowUserToAddRows = False, .ColumnCount = 3}
            griglia.Rows.Add("A", "1.234,50", "15/03/2024")
            griglia.Rows.Add("B", "12,50", "")
            griglia.Rows.Add("C", "300,00", "01/12/2023")
            griglia.Sort(New DataGridViewColumnDecimalSorter(1, ",", False))
            Stampa("Importo decrescente", griglia)
            griglia.Sort(New DataGridViewColumnDateSorter(2, True, "dd/MM/yyyy"))
            Stampa("Data crescente", griglia)
        End Using
    End Sub

    Private Sub Stampa(titolo As String, griglia As DataGridView)
        Console.WriteLine(titolo & ":")
        For Each riga As DataGridViewRow In griglia.Rows
            Console.WriteLine("  " & String.Join(" | ", riga.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value)))
        Next
    End Sub
End Module
