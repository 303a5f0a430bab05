Imports System.Windows.Forms

Public Class Form_ShowCSV
    Public pubNomeFileCSV As String

    Private Sub BtnExit_Click(sender As System.Object, e As System.EventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub

    Private Sub Form_ShowCSV_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The CSV is deleted whenever this window closes, so pubNomeFileCSV must point to a throwaway
        ' copy. One still open in another program, or already gone, is left as it is.
        Try
            Kill(pubNomeFileCSV)
        Catch ex As System.IO.IOException
        End Try
    End Sub

    Private Sub Form_ShowCSV_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "FILE CSV ERRORI: " & pubNomeFileCSV

        With DGWResult
            ' The grid has a fixed 30 columns. Each line is split on ';' with no quote handling,
            ' giving one cell per field.
            .ColumnCount = 30
            .RowCount = 1
            .RowHeadersVisible = False

            .Columns(0).Width = 80
            .Columns(1).Width = 600

            .ColumnHeadersVisible = False
            For c = 0 To (.Columns.Count - 1)
                .Columns(c).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Next

            For Each line As String In System.IO.File.ReadAllLines(pubNomeFileCSV)
                .Rows.Add(line.Split(";"c))
            Next
        End With

    End Sub

    Private Sub BtnApri_Click(sender As System.Object, e As System.EventArgs) Handles BtnApri.Click
        ' Opens the file with the program the desktop associates with its extension; on Unix
        ' through xdg-open, since Mono's shell-execute does not hand a document on to it.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", """" & pubNomeFileCSV.Replace("\", "/") & """")
        Else
            System.Diagnostics.Process.Start(pubNomeFileCSV)
        End If
    End Sub


End Class
