' Orders DataGridViewRow objects by the value in one column, with one IComparer for numbers and
' one for dates. Each instance keeps a column index and a direction that are fixed at
' construction. It reads the cell in that column from both rows, converts the two values, and
' compares them, swapping the operands for descending order. Arguments that are not
' DataGridViewRow compare equal.
Option Explicit On


Imports System.Globalization
Public Class DataGridViewColumnDecimalSorter
    Implements IComparer
    Private columnIndex As Integer
    ''' <summary>
    ''' Only "." gets special handling in Compare; any other value makes the comparer treat commas
    ''' as decimal points and dots as thousands separators.
    ''' </summary>
    Private separatoreDeci As String
    Private isAscending As Boolean
    Public Sub New(ByVal columnIndex As Integer, ByVal separatoreDeci As String, ByVal isAscending As Boolean)
        Me.columnIndex = columnIndex
        Me.isAscending = isAscending
        Me.separatoreDeci = separatoreDeci
    End Sub



    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim result As Integer = Nothing
        Dim riga As Integer = 0
        Try
            Dim row1 As DataGridViewRow = TryCast(x, DataGridViewRow)
            Dim row2 As DataGridViewRow = TryCast(y, DataGridViewRow)

            If row1 Is Nothing OrElse row2 Is Nothing Then
                Return 0
            End If

            ' A cell holding Nothing becomes an empty string, which Val turns into 0, so empty
            ' cells sort as zero.
            Dim value1 As String = If((row1.Cells(columnIndex).Value IsNot Nothing), row1.Cells(columnIndex).Value.ToString().Trim(), String.Empty)
            Dim value2 As String = If((row2.Cells(columnIndex).Value IsNot Nothing), row2.Cells(columnIndex).Value.ToString().Trim(), String.Empty)


            ' Thousands separators are removed and a decimal comma is normalised to a dot for Val,
            ' e.g. "1,234.5" becomes "1234.5" here, while "1.234,5" becomes "1234,5" and then
            ' "1234.5" in the other branch.
            If separatoreDeci = "." Then
                value1 = value1.Replace(",", "")
                value2 = value2.Replace(",", "")
            Else
                value1 = value1.Replace(".", "")
                value2 = value2.Replace(".", "")
                value1 = value1.Replace(",", ".")
                value2 = value2.Replace(",", ".")
            End If

            Dim val1 As Double
            Dim val2 As Double

            ' Val reads only the leading numeric characters, with "." as the decimal point, so
            ' "12.5kg" yields 12.5 and text with no leading digits yields 0.
            If Double.TryParse(CStr(Val(value1)), val1) _
                AndAlso Double.TryParse(CStr(Val(value2)), val2) Then

                If isAscending Then
                    Return val1.CompareTo(val2)
                Else
                    Return val2.CompareTo(val1)
                End If
            Else
                Return 0
            End If
        Catch ex As Exception
            ' After the message box, execution falls through to return result, which holds 0, so a
            ' failing comparison treats the rows as equal.
            MsgBox(ex.Message & vbCr & riga.ToString & vbCr & x.ToString & vbCr & y.ToString, MsgBoxStyle.Critical)
        End Try
        Return result
    End Function

End Class


Public Class DataGridViewColumnDateSorter
    Implements IComparer

    Private ReadOnly _columnIndex As Integer
    Private ReadOnly _isAscending As Boolean
    ''' <summary>
    ''' The setting is matched case-insensitively in TryGetDate and picks between day-first and
    ''' month-first patterns.
    ''' </summary>
    Private ReadOnly _dateFormat As String

    ' riceve data_format = "dd/MM/yyyy" da PARAMETRI generali
    Public Sub New(ByVal columnIndex As Integer, ByVal isAscending As Boolean, ByVal sDateFormat As String)
        _columnIndex = columnIndex
        _isAscending = isAscending
        _dateFormat = sDateFormat
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim rowX As DataGridViewRow = TryCast(x, DataGridViewRow)
        Dim rowY As DataGridViewRow = TryCast(y, DataGridViewRow)

        If rowX Is Nothing OrElse rowY Is Nothing Then
            Return 0
        End If

        ' The raw cell value may be a DateTime, DBNull, Nothing or text, and TryGetDate handles
        ' each case.
        Dim valX As Object = rowX.Cells(_columnIndex).Value
        Dim valY As Object = rowY.Cells(_columnIndex).Value

        Dim dx As DateTime
        Dim dy As DateTime

        Dim xOk As Boolean = TryGetDate(valX, dx)
        Dim yOk As Boolean = TryGetDate(valY, dy)

        ' entrambe NON valide
        If Not xOk AndAlso Not yOk Then
            Return 0
        End If

        ' una sola valida
        If Not xOk Then
            ' An invalid date goes to the end in both directions.
            Return 1
        ElseIf Not yOk Then
            Return -1
        End If

        ' entrambe valide: se ascendant => dx vs dy , se descendante => dy vs dx
        If _isAscending Then
            ' When both dates are valid, the order follows _isAscending, while invalid dates keep
            ' their fixed position regardless of direction.
            Return DateTime.Compare(dx, dy)
        Else
            Return DateTime.Compare(dy, dx)
        End If
    End Function

    Private Function TryGetDate(ByVal value As Object, ByRef result As DateTime) As Boolean
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return False
        End If

        ' gia di tipo DateTime
        If TypeOf value Is DateTime Then
            ' Boxed DateTime values bypass parsing, so the format setting only affects text cells.
            result = DirectCast(value, DateTime)
            Return True
        End If

        Dim s As String = value.ToString().Trim()

        If s = "" Then
            Return False
        End If

        ' formato dato dai PARAMETRI
        Dim formats() As String
        ' For example, "dd/MM/yyyy" upper-cases to "DD/MM/YYYY" and selects the day-first
        ' patterns, while an unrecognised value also falls back to day-first.
        Dim fmt As String = _dateFormat.ToUpperInvariant()

        If fmt = "DD/MM/YYYY" OrElse fmt = "DD/MM/YY" Then
            ' Four-digit and two-digit years, with or without a time, are all accepted whichever
            ' of the two the setting names.
            formats = New String() {"dd/MM/yyyy", "dd/MM/yy", "dd/MM/yyyy HH:mm:ss", "dd/MM/yy HH:mm:ss"}
        ElseIf fmt = "MM/DD/YYYY" OrElse fmt = "MM/DD/YY" Then
            formats = New String() {"MM/dd/yyyy", "MM/dd/yy", "MM/dd/yyyy HH:mm:ss", "MM/dd/yy HH:mm:ss"}
        Else
            ' fallback generico
            formats = New String() {"dd/MM/yyyy", "dd/MM/yy", "dd/MM/yyyy HH:mm:ss", "dd/MM/yy HH:mm:ss"}
        End If

        ' The invariant culture makes "/" and ":" fixed separators, independent of the machine's
        ' regional settings.
        Return DateTime.TryParseExact(s, formats,
                                      CultureInfo.InvariantCulture,
                                      DateTimeStyles.None,
                                      result)
    End Function
End Class
